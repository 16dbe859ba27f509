Imports System.Data.SqlClient

''' <summary>
''' Holds the schema history and the procedures that write default rows. Every procedure here uses
''' the caller's SqlConnection and never opens or closes it.
''' </summary>
Module modDbUpgrade

    ''' <summary>
    ''' Builds the whole schema history on every call and hands it, with the three tbDBVersion
    ''' statements, to UpgradeDatabase. Each UpgradeVersion groups the tables, columns and
    ''' procedures for one version. A column that reappears in a later version with a different
    ''' size, such as fldLabelFormatNutritionBarcodeNo at 10 and then 50 characters, records a
    ''' change rather than a second column.
    ''' </summary>
    Public Function GetUpgradeDatabase() As UpgradeDatabase
        ' Reads the single row keyed by Property 'DatabaseVersion' from tbDBVersion, which is the
        ' table the first entry below creates. On a database without that table, this query fails.
        Dim Sql_GetDBVer As String = "SELECT [Value] FROM [tbDBVersion] WHERE [Property] = 'DatabaseVersion'"
        ' An UPDATE whose WHERE clause matches no row changes nothing and raises no error. The
        ' INSERT text below is therefore needed for a database that has tbDBVersion but no
        ' 'DatabaseVersion' row yet.
        Dim Sql_UpdateDBVer As String = "UPDATE [tbDBVersion] SET [Value] = @Value WHERE [Property] = 'DatabaseVersion'"
        Dim Sql_InsertDBVer As String = "INSERT INTO [tbDBVersion] ([Property], [Value]) VALUES ('DatabaseVersion', @Value)"

        Dim lstUpgradeVersion As New List(Of UpgradeVersion)
        ' Property NVarChar(50) easily holds 'DatabaseVersion', which is 15 characters. Value
        ' NVarChar(200) easily holds the longest version string here, "2024.05.0901", which is 12
        ' characters.
        lstUpgradeVersion.Add(New UpgradeVersion("1.0.0.0",
                                                 New UpgradeEntryVersion() {New UpgradeTable("tbDBVersion",
                                                                                             New UpgradeEntryTable() {New UpgradeField("Property", SqlDbType.NVarChar, 50, -1, True),
                                                                                                                      New UpgradeField("Value", SqlDbType.NVarChar, 200)})}))

        ' The seventh argument follows the column type throughout this list. It is text such as
        ' "5" or "0" for NVarChar, a number for Int, True or False for Bit, and "newid()" for the
        ' uniqueidentifier in 2022.11.2101. Keep that match when adding columns.
        ' fldProductProductionTraySizeID is NVarChar(10) while xITFTraySize.TraySizeID is Int, so
        ' SQL Server converts the text side in any comparison between them, and a value that is
        ' not a whole number raises a conversion error.
        lstUpgradeVersion.Add(New UpgradeVersion("1.0.40.0",
                                                  New UpgradeEntryVersion() {New UpgradeTable("ProductProduction",
                                                                                              New UpgradeEntryTable() {New UpgradeField("fldProductProductionConfigCodeID", SqlDbType.NVarChar, 10, -1, False, True, "5"),
                                                                                                                       New UpgradeField("fldProductProductionTraySizeID", SqlDbType.NVarChar, 10, -1, False, True, "0")}),
                                                                                                                       New UpgradeTable("xITFTraySize",
                                                                                              New UpgradeEntryTable() {
                                                                                                                       New UpgradeField("TraySizeID", SqlDbType.Int, "", -1, True),
                                                                                                                       New UpgradeField("TraySizeName", SqlDbType.NVarChar, 50, -1),
                                                                                                                       New UpgradeField("TraySizeDescription", SqlDbType.NVarChar, 250, -1),
                                                                                                                       New UpgradeField("TopTraySizeID", SqlDbType.NVarChar, 10, -1),
                                                                                                                       New UpgradeField("BottomTraySizeID", SqlDbType.NVarChar, 10, -1)}),
                                                                                                                       New UpgradeProc(AddressOf InsertDefalltValueForxITFTraySizeTable)}))

        ' The UpgradeProc comes after the LabelFormat table in this array, and its INSERT needs
        ' all 13 columns listed here.
        lstUpgradeVersion.Add(New UpgradeVersion("1.0.47.0",
                                                 New UpgradeEntryVersion() {
                                                          New UpgradeTable("LabelFormat",
                                                                                       New UpgradeEntryTable() {
                                                                                                                New UpgradeField("fldLabelFormatID", SqlDbType.Int, "", -1, True),
                                                                                                                New UpgradeField("fldLabelFormatName", SqlDbType.NVarChar, 250, -1),
                                                                                                                New UpgradeField("fldLabelFormatDescription", SqlDbType.NVarChar, 500, -1),
                                                                                                                New UpgradeField("fldLabelFormatWeightBaseID", SqlDbType.NVarChar, 10, -1),
                                                                                                                New UpgradeField("fldLabelFormatWeightBaseBarcodeNo", SqlDbType.NVarChar, 10, -1),
                                                                                                                New UpgradeField("fldLabelFormatFixedWeightID", SqlDbType.NVarChar, 10, -1),
                                                                                                                New UpgradeField("fldLabelFormatFixedWeightBarcodeNo", SqlDbType.NVarChar, 10, -1),
                                                                                                                New UpgradeField("fldLabelFormatNutritionID", SqlDbType.NVarChar, 10, -1),
                                                                                                                New UpgradeField("fldLabelFormatNutritionBarcodeNo", SqlDbType.NVarChar, 10, -1),
                                                                                                                New UpgradeField("fldSubLabelWeightBaseID", SqlDbType.NVarChar, 10, -1),
                                                                                                                New UpgradeField("fldSubLabelWeightBaseBarcodeNo", SqlDbType.NVarChar, 10, -1),
                                                                                                                New UpgradeField("fldSubLabelFixedWeightID", SqlDbType.NVarChar, 10, -1),
                                                                                                                New UpgradeField("fldSubLabelFixedWeightBarcodeNo", SqlDbType.NVarChar, 10, -1)}),
                                                                                                                New UpgradeProc(AddressOf InsertDefalltValueForLabelFormatTable)}))

        ' fldProductCode is VarChar(25), so product codes longer than 25 characters do not fit
        ' here, although the ProductCode columns in later tables take 50. fldLabelFormatID is Int,
        ' the same type as LabelFormat.fldLabelFormatID.
        lstUpgradeVersion.Add(New UpgradeVersion("1.0.48.0",
                                                     New UpgradeEntryVersion() {New UpgradeTable("CompanyProduction",
                                                                                                 New UpgradeEntryTable() {New UpgradeField("CompanyProductionID", SqlDbType.BigInt, "", -1, True, False, Nothing, True),
                                                                                                                          New UpgradeField("fldMachine", SqlDbType.VarChar, 50, -1),
                                                                                                                          New UpgradeField("fldProductCode", SqlDbType.VarChar, 25, -1),
                                                                                                                          New UpgradeField("fldCompanyID", SqlDbType.Int, "", -1),
                                                                                                                          New UpgradeField("fldCodeConfigID", SqlDbType.Int, "", -1, False, True),
                                                                                                                          New UpgradeField("fldLabelFormatID", SqlDbType.Int, "", -1, False, True)})}))

        ' This is the only column in 1.0.49.0. It is VarChar, while every other LabelFormat text
        ' column in this history is NVarChar. SQL Server therefore stores it in the code page of
        ' the column's collation, and characters outside that code page do not keep their value.
        lstUpgradeVersion.Add(New UpgradeVersion("1.0.49.0",
                                                     New UpgradeEntryVersion() {New UpgradeTable("LabelFormat",
                                                                                             New UpgradeEntryTable() {New UpgradeField("fldLabelCoOLLogoFileSuffix", SqlDbType.VarChar, 50, -1, False, True)})}))

        ' IsActive is given no seventh argument here; the default row still gets bit 1 because the
        ' insert writes '1' itself.
        lstUpgradeVersion.Add(New UpgradeVersion("2.0.6.0",
                                                    New UpgradeEntryVersion() {New UpgradeTable("xITFLabelCartonFormat",
                                                                                                New UpgradeEntryTable() {
                                                                                                                         New UpgradeField("ID", SqlDbType.Int, "", -1, True),
                                                                                                                         New UpgradeField("LabelName", SqlDbType.NVarChar, 50, -1),
                                                                                                                         New UpgradeField("LabelFilePath", SqlDbType.NVarChar, 250, -1),
                                                                                                                         New UpgradeField("LabelDescription", SqlDbType.NVarChar, 500, -1),
                                                                                                                         New UpgradeField("IsActive", SqlDbType.Bit, "", -1)}),
                                                                                                                         New UpgradeProc(AddressOf InsertDefalltValueForxITFLabelCartonFormatTable)}))

        ' One version can change several tables, and here xITFTraySize comes before LabelFormat.
        ' TrayTare is the first Decimal column in the list, with 10 and 3 where text columns pass
        ' a length and -1. Of the six Int line-length columns, fldLabelItemDescMaxLineLength
        ' starts at 18 and the other five start at 50, while the Bit column starts at False. These
        ' seven pass False as the sixth argument plus a seventh value, whereas TrayTare passes
        ' True and no seventh value.
        lstUpgradeVersion.Add(New UpgradeVersion("2.0.7.0",
                                                   New UpgradeEntryVersion() {
                                                                              New UpgradeTable("xITFTraySize", New UpgradeEntryTable() {New UpgradeField("TrayTare", SqlDbType.Decimal, 10, 3, False, True)}),
                                                                              New UpgradeTable("LabelFormat", New UpgradeEntryTable() {
                                                                                                                                      New UpgradeField("fldLabelItemDescMaxLineLength", SqlDbType.Int, "", -1, False, False, 18),
                                                                                                                                      New UpgradeField("fldLabelItemForeignDescMaxLineLength", SqlDbType.Int, "", -1, False, False, 50),
                                                                                                                                      New UpgradeField("fldLabelIngredientMaxLineLength", SqlDbType.Int, "", -1, False, False, 50),
                                                                                                                                      New UpgradeField("fldLabelIngredientForeignMaxLineLength", SqlDbType.Int, "", -1, False, False, 50),
                                                                                                                                      New UpgradeField("fldLabelIngredientForeignDevidedByVbNewLine", SqlDbType.Bit, "", -1, False, False, False),
                                                                                                                                      New UpgradeField("fldLabelAllergenMaxLineLength", SqlDbType.Int, "", -1, False, False, 50),
                                                                                                                                      New UpgradeField("fldLabelAllergenForeignMaxLineLength", SqlDbType.Int, "", -1, False, False, 50)})
                                                                              }))
        'Version 2.0.14 Pallet
        lstUpgradeVersion.Add(New UpgradeVersion("2.0.14",
                                                            New UpgradeEntryVersion() {
                                                                                 New UpgradeTable("ProductProduction", New UpgradeEntryTable() {
                                                                                                                                                New UpgradeField("fldProductProductionPalletID", SqlDbType.NVarChar, 10, -1, False, True, "0")})
                                                                                          }))
        ' The four No2 columns start at NVarChar(10). The two fldLabelFormat ones are widened to
        ' 50 in 2020.09.2201, while the two fldSubLabel ones stay at 10.
        lstUpgradeVersion.Add(New UpgradeVersion("2020.06.27",
                                                            New UpgradeEntryVersion() {
                                                                                 New UpgradeTable("LabelFormat", New UpgradeEntryTable() {
                                                                                                                                        New UpgradeField("fldLabelFormatWeightBaseBarcodeNo2", SqlDbType.NVarChar, 10, -1),
                                                                                                                                        New UpgradeField("fldLabelFormatFixedWeightBarcodeNo2", SqlDbType.NVarChar, 10, -1),
                                                                                                                                        New UpgradeField("fldSubLabelWeightBaseBarcodeNo2", SqlDbType.NVarChar, 10, -1),
                                                                                                                                        New UpgradeField("fldSubLabelFixedWeightBarcodeNo2", SqlDbType.NVarChar, 10, -1)})}))
        ' Of these, only fldLabelFormatWeightBaseBarcodeNo3 and
        ' fldLabelFormatFixedWeightBarcodeNo3 are later widened to 50. The No4 and Text columns
        ' stay at 10.
        lstUpgradeVersion.Add(New UpgradeVersion("2020.07.20",
                                                           New UpgradeEntryVersion() {
                                                                                     New UpgradeTable("LabelFormat", New UpgradeEntryTable() {
                                                                                                                                           New UpgradeField("fldLabelFormatWeightBaseBarcodeNo3", SqlDbType.NVarChar, 10, -1),
                                                                                                                                           New UpgradeField("fldLabelFormatFixedWeightBarcodeNo3", SqlDbType.NVarChar, 10, -1),
                                                                                                                                           New UpgradeField("fldSubLabelWeightBaseBarcodeNo3", SqlDbType.NVarChar, 10, -1),
                                                                                                                                           New UpgradeField("fldSubLabelFixedWeightBarcodeNo3", SqlDbType.NVarChar, 10, -1),
                                                                                                                                           New UpgradeField("fldLabelFormatWeightBaseBarcodeNo4", SqlDbType.NVarChar, 10, -1),
                                                                                                                                           New UpgradeField("fldLabelFormatFixedWeightBarcodeNo4", SqlDbType.NVarChar, 10, -1),
                                                                                                                                           New UpgradeField("fldSubLabelWeightBaseBarcodeNo4", SqlDbType.NVarChar, 10, -1),
                                                                                                                                           New UpgradeField("fldSubLabelFixedWeightBarcodeNo4", SqlDbType.NVarChar, 10, -1),
                                                                                                                                           New UpgradeField("fldLabelFormatWeightBaseBarcodeText1", SqlDbType.NVarChar, 10, -1),
                                                                                                                                           New UpgradeField("fldLabelFormatFixedWeightBarcodeText1", SqlDbType.NVarChar, 10, -1),
                                                                                                                                           New UpgradeField("fldSubLabelWeightBaseBarcodeText1", SqlDbType.NVarChar, 10, -1),
                                                                                                                                           New UpgradeField("fldSubLabelFixedWeightBarcodeText1", SqlDbType.NVarChar, 10, -1),
                                                                                                                                           New UpgradeField("fldLabelFormatWeightBaseBarcodeText2", SqlDbType.NVarChar, 10, -1),
                                                                                                                                           New UpgradeField("fldLabelFormatFixedWeightBarcodeText2", SqlDbType.NVarChar, 10, -1),
                                                                                                                                           New UpgradeField("fldSubLabelWeightBaseBarcodeText2", SqlDbType.NVarChar, 10, -1),
                                                                                                                                           New UpgradeField("fldSubLabelFixedWeightBarcodeText2", SqlDbType.NVarChar, 10, -1)})}))
        ' This entry creates xITFProductLabelFormat, and none of its three columns gets True as
        ' the fifth argument. The new tables xITFTraySize, LabelFormat and xITFLabelCartonFormat
        ' do give that to their first column. TrayLabelFormatID is Int, the same type as
        ' LabelFormat.fldLabelFormatID, and CustomerID is BigInt.
        lstUpgradeVersion.Add(New UpgradeVersion("2020.07.30",
                                                        New UpgradeEntryVersion() {
                                                                                   New UpgradeTable("xITFProductLabelFormat", New UpgradeEntryTable() {
                                                                                                                                                      New UpgradeField("ProductCode", SqlDbType.NVarChar, 50, -1),
                                                                                                                                                      New UpgradeField("CustomerID", SqlDbType.BigInt, "", -1),
                                                                                                                                                      New UpgradeField("TrayLabelFormatID", SqlDbType.Int, "", -1)})}))
        ' This adds five ProductProduction columns, each with True as the sixth argument and no
        ' seventh. fldProductProductionBatchID is BigInt, the same type that TransactionTray later
        ' gives fldBatchID, so values pass between them without narrowing. ItemPerPack and Offset
        ' are Int, and Package and BatchNo are NVarChar(50).
        lstUpgradeVersion.Add(New UpgradeVersion("2020.08.12",
                                                         New UpgradeEntryVersion() {
                                                                                     New UpgradeTable("ProductProduction", New UpgradeEntryTable() {
                                                                                                                                                     New UpgradeField("fldProductProductionPackage", SqlDbType.NVarChar, 50, -1, False, True),
                                                                                                                                                     New UpgradeField("fldProductProductionItemPerPack", SqlDbType.Int, "", -1, False, True),
                                                                                                                                                     New UpgradeField("fldProductProductionOffset", SqlDbType.Int, "", -1, False, True),
                                                                                                                                                     New UpgradeField("fldProductProductionBatchID", SqlDbType.BigInt, "", -1, False, True),
                                                                                                                                                     New UpgradeField("fldProductProductionBatchNo", SqlDbType.NVarChar, 50, -1, False, True)})}))
        ' Widens the listed LabelFormat columns from 10 to 50 characters. The short text values
        ' written by InsertLabelFormatData fit either width.
        lstUpgradeVersion.Add(New UpgradeVersion("2020.09.2201",
                                                        New UpgradeEntryVersion() {
                                                                                   New UpgradeTable("LabelFormat", New UpgradeEntryTable() {
                                                                                                                                          New UpgradeField("fldLabelFormatNutritionBarcodeNo", SqlDbType.NVarChar, 50, -1),
                                                                                                                                          New UpgradeField("fldLabelFormatWeightBaseBarcodeNo", SqlDbType.NVarChar, 50, -1),
                                                                                                                                          New UpgradeField("fldLabelFormatFixedWeightBarcodeNo", SqlDbType.NVarChar, 50, -1),
                                                                                                                                          New UpgradeField("fldLabelFormatWeightBaseBarcodeNo2", SqlDbType.NVarChar, 50, -1),
                                                                                                                                          New UpgradeField("fldLabelFormatFixedWeightBarcodeNo2", SqlDbType.NVarChar, 50, -1),
                                                                                                                                          New UpgradeField("fldLabelFormatWeightBaseBarcodeNo3", SqlDbType.NVarChar, 50, -1),
                                                                                                                                          New UpgradeField("fldLabelFormatFixedWeightBarcodeNo3", SqlDbType.NVarChar, 50, -1)})}))
        ' Widens the five ID columns from 10 to 50 characters. It also lists the two No3 columns
        ' again at 50, the size they already have since 2020.09.2201.
        lstUpgradeVersion.Add(New UpgradeVersion("2020.12.1801",
                                                           New UpgradeEntryVersion() {
                                                                                      New UpgradeTable("LabelFormat", New UpgradeEntryTable() {
                                                                                                                                             New UpgradeField("fldLabelFormatWeightBaseID", SqlDbType.NVarChar, 50, -1),
                                                                                                                                             New UpgradeField("fldLabelFormatFixedWeightID", SqlDbType.NVarChar, 50, -1),
                                                                                                                                             New UpgradeField("fldLabelFormatNutritionID", SqlDbType.NVarChar, 50, -1),
                                                                                                                                             New UpgradeField("fldSubLabelWeightBaseID", SqlDbType.NVarChar, 50, -1),
                                                                                                                                             New UpgradeField("fldSubLabelFixedWeightID", SqlDbType.NVarChar, 50, -1),
                                                                                                                                             New UpgradeField("fldLabelFormatWeightBaseBarcodeNo3", SqlDbType.NVarChar, 50, -1),
                                                                                                                                             New UpgradeField("fldLabelFormatFixedWeightBarcodeNo3", SqlDbType.NVarChar, 50, -1)})
                                                                                      }))
        ' Adds GroupID, with 0 as the seventh argument, to four tables at once; ProductProduction
        ' gets it in 2021.05.2501. TrayLength, ToleranceTrayLength and TraySpeedWeighing are
        ' NVarChar with text "0", not numeric columns.
        lstUpgradeVersion.Add(New UpgradeVersion("2021.02.1701",
                                                         New UpgradeEntryVersion() {
                                                                                   New UpgradeTable("xITFLabelCartonFormat", New UpgradeEntryTable() {New UpgradeField("GroupID", SqlDbType.Int, "", -1, False, False, 0)}),
                                                                                   New UpgradeTable("xITFProductLabelFormat", New UpgradeEntryTable() {
                                                                                                                                                    New UpgradeField("CartonLabelFormatID", SqlDbType.Int, "", -1, False, False, 0),
                                                                                                                                                    New UpgradeField("ProductTareWeight", SqlDbType.Decimal, 10, 3, False),
                                                                                                                                                    New UpgradeField("GroupID", SqlDbType.Int, "", -1, False, False, 0)}),
                                                                                   New UpgradeTable("xITFTraySize", New UpgradeEntryTable() {
                                                                                                                                             New UpgradeField("TrayLength", SqlDbType.NVarChar, 50, -1, False, False, "0"),
                                                                                                                                             New UpgradeField("ToleranceTrayLength", SqlDbType.NVarChar, 50, -1, False, False, "0"),
                                                                                                                                             New UpgradeField("TraySpeedWeighing", SqlDbType.NVarChar, 50, -1, False, False, "0"),
                                                                                                                                             New UpgradeField("GroupID", SqlDbType.Int, "", -1, False, False, 0)}),
                                                                                   New UpgradeTable("LabelFormat", New UpgradeEntryTable() {New UpgradeField("GroupID", SqlDbType.Int, "", -1, False, False, 0)})}))
        ' Pallet appears in this history only here, and only to gain MachineName, with no column
        ' passing True as the fifth argument. MachineName is NVarChar(50), the same width as
        ' CompanyProduction.fldMachine, but fldMachine is VarChar. A name copied between the two
        ' can therefore lose characters that fall outside that column's code page.
        lstUpgradeVersion.Add(New UpgradeVersion("2021.04.2101",
                                                          New UpgradeEntryVersion() {
                                                                                    New UpgradeTable("Pallet", New UpgradeEntryTable() {
                                                                                                                                       New UpgradeField("MachineName", SqlDbType.NVarChar, 50, -1)})
                                                                                                                                       }))
        ' The three packaging Bit columns start at False. With the GroupID added to
        ' ProductProduction here, five tables now carry GroupID as Int starting at 0:
        ' xITFLabelCartonFormat, xITFProductLabelFormat, xITFTraySize, LabelFormat and
        ' ProductProduction. Changing GroupID's type or starting value therefore takes entries for
        ' all five tables.
        lstUpgradeVersion.Add(New UpgradeVersion("2021.05.2501",
                                                          New UpgradeEntryVersion() {
                                                                                    New UpgradeTable("ProductAdditional", New UpgradeEntryTable() {
                                                                                                                                       New UpgradeField("ProductPackagingPod", SqlDbType.Bit, "", -1, False, False, False),
                                                                                                                                       New UpgradeField("ProductPackagingTray", SqlDbType.Bit, "", -1, False, False, False),
                                                                                                                                       New UpgradeField("ProductPackagingFilm", SqlDbType.Bit, "", -1, False, False, False)}),
                                                                                    New UpgradeTable("ProductProduction", New UpgradeEntryTable() {
                                                                                                                                       New UpgradeField("GroupID", SqlDbType.Int, "", -1, False, False, 0)})}))
        ' TRANSACTION is a T-SQL reserved word, so any statement naming this table must write it
        ' as [TRANSACTION]. fldProductProductionBatchNo repeats the 2020.08.12 arguments
        ' unchanged.
        lstUpgradeVersion.Add(New UpgradeVersion("2021.07.2601",
                                                New UpgradeEntryVersion() {
                                                                            New UpgradeTable("ProductProduction", New UpgradeEntryTable() {New UpgradeField("fldProductProductionBatchNo", SqlDbType.NVarChar, 50, -1, False, True)}),
                                                                            New UpgradeTable("TRANSACTION", New UpgradeEntryTable() {New UpgradeField("fldTransactionActualWeight", SqlDbType.Decimal, 18, 4, False, True)})}))
        lstUpgradeVersion.Add(New UpgradeVersion("2021.08.2301",
                                          New UpgradeEntryVersion() {
                                                                      New UpgradeTable("xITFProductLabelFormat", New UpgradeEntryTable() {New UpgradeField("PackPerCarton", SqlDbType.Int, "", -1, False, True, 0)})}))
        ' ProductDefaultLocationID is Int, with True as the sixth argument and no seventh. It is
        ' the fourth ProductAdditional column in this list, after the three packaging bits.
        ' ProductCartonHourTarget in 2023.04.1201 becomes the fifth.
        lstUpgradeVersion.Add(New UpgradeVersion("2022.05.0301",
                                                         New UpgradeEntryVersion() {
                                                                                   New UpgradeTable("ProductAdditional", New UpgradeEntryTable() {New UpgradeField("ProductDefaultLocationID", SqlDbType.Int, "", -1, False, True)})}))
        lstUpgradeVersion.Add(New UpgradeVersion("2022.06.1401",
                                                             New UpgradeEntryVersion() {
                                                                                       New UpgradeTable("xITFLabelCartonFormat", New UpgradeEntryTable() {New UpgradeField("LabelPalletFilePath", SqlDbType.NVarChar, 250, -1, False, False, Nothing)})}))
        ' TransactionTray is created whole in one version, with ten columns. Its two weight
        ' columns use Decimal with 18 and 4, as TRANSACTION.fldTransactionActualWeight does, and
        ' fldBatchID is BigInt like ProductProduction.fldProductProductionBatchID. fldProductCode
        ' here is NVarChar(50), while the column of the same name in CompanyProduction is
        ' VarChar(25), so a shared name does not mean a shared type. Every column except the first
        ' passes True and Nothing as the sixth and seventh arguments.
        lstUpgradeVersion.Add(New UpgradeVersion("2022.11.2101",
                                                            New UpgradeEntryVersion() {
                                                                                        New UpgradeTable("TransactionTray", New UpgradeEntryTable() {
                                                                                                                                                     New UpgradeField("TransactionTrayID", SqlDbType.UniqueIdentifier, "", -1, True, False, "newid()"),
                                                                                                                                                     New UpgradeField("fldProductCode", SqlDbType.NVarChar, 50, -1, False, True, Nothing),
                                                                                                                                                     New UpgradeField("TransactionTrayDate", SqlDbType.DateTime, "", -1, False, True, Nothing),
                                                                                                                                                     New UpgradeField("fldBatchID", SqlDbType.BigInt, "", -1, False, True, Nothing),
                                                                                                                                                     New UpgradeField("TransactionTrayWeight", SqlDbType.Decimal, 18, 4, False, True, Nothing),
                                                                                                                                                     New UpgradeField("TransactionTrayWeightActual", SqlDbType.Decimal, 18, 4, False, True, Nothing),
                                                                                                                                                     New UpgradeField("TransactionTraySerial", SqlDbType.BigInt, "", -1, False, True, Nothing),
                                                                                                                                                     New UpgradeField("TransactionTrayOrderID", SqlDbType.BigInt, "", -1, False, True, Nothing),
                                                                                                                                                     New UpgradeField("fldOperatorCode", SqlDbType.Int, "", -1, False, True, Nothing),
                                                                                                                                                     New UpgradeField("fldTransactionPC", SqlDbType.NVarChar, 50, -1, False, True, Nothing)})}))
        ' ProductProductionFilter has three columns, and ProductProductionMachine is the one with
        ' True as the fifth argument. IsActive here starts at True through its seventh argument.
        ' The earlier Bit columns given a seventh value, the packaging flags and
        ' fldLabelIngredientForeignDevidedByVbNewLine, all start at False.
        lstUpgradeVersion.Add(New UpgradeVersion("2022.12.0401",
                                                      New UpgradeEntryVersion() {New UpgradeTable("ProductProductionFilter", New UpgradeEntryTable() {
                                                                                                                                                      New UpgradeField("ProductProductionMachine", SqlDbType.NVarChar, 50, -1, True),
                                                                                                                                                      New UpgradeField("ProductCode", SqlDbType.NVarChar, 50, -1),
                                                                                                                                                      New UpgradeField("IsActive", SqlDbType.Bit, "", -1, False, False, True)
                                                                                })
                                                                                          }))
        ' KPIProduction carries ProductCartonHourTarget (Int) with the same name and type as in
        ' ProductAdditional. It also carries DailyRejectTarget and DailyDownTimeTarget
        ' (VarChar(50)) with the same names and types as in TransactionPC, so change them
        ' together. These target columns are VarChar(50), so numeric comparisons on them need a
        ' conversion.
        lstUpgradeVersion.Add(New UpgradeVersion("2023.04.1201",
                                                      New UpgradeEntryVersion() {
                                                                                 New UpgradeTable("ProductAdditional", New UpgradeEntryTable() {New UpgradeField("ProductCartonHourTarget", SqlDbType.Int, "", -1, False, True)}),
                                                                                 New UpgradeTable("TransactionPC", New UpgradeEntryTable() {
                                                                                                                                            New UpgradeField("DailyRejectTarget", SqlDbType.VarChar, 50, -1, False, True),
                                                                                                                                            New UpgradeField("DailyDownTimeTarget", SqlDbType.VarChar, 50, -1, False, True)}),
                                                                                New UpgradeTable("KPIPercentageConfig",
                                                                                                      New UpgradeEntryTable() {
                                                                                                                           New UpgradeField("KPIPercentageID", SqlDbType.Int, "", -1, True, False, Nothing, True),
                                                                                                                           New UpgradeField("KPIPercentage", SqlDbType.Decimal, 18, 4, False, True, Nothing),
                                                                                                                           New UpgradeField("KPIPercentageColorCode", SqlDbType.VarChar, 50, -1, False, True, Nothing),
                                                                                                                           New UpgradeField("KPIPercentageActive", SqlDbType.Bit, "", -1, False, True, Nothing)}),
                                                                                New UpgradeTable("KPIProduction",
                                                                                                  New UpgradeEntryTable() {
                                                                                                                           New UpgradeField("ProductionID", SqlDbType.BigInt, "", -1, True, False, Nothing, True),
                                                                                                                           New UpgradeField("TransactionPC", SqlDbType.VarChar, 50, -1, False, True, Nothing),
                                                                                                                           New UpgradeField("OperatorCode", SqlDbType.Int, "", -1, False, True, Nothing),
                                                                                                                           New UpgradeField("ReasonID", SqlDbType.Int, "", -1, False, True, Nothing),
                                                                                                                           New UpgradeField("ProductCode", SqlDbType.VarChar, 50, -1, False, True, Nothing),
                                                                                                                           New UpgradeField("ProductPPMTarget", SqlDbType.Int, "", -1, False, True, Nothing),
                                                                                                                           New UpgradeField("ProductPPMActual", SqlDbType.Int, "", -1, False, True, Nothing),
                                                                                                                           New UpgradeField("ProductCartonHourTarget", SqlDbType.Int, "", -1, False, True, Nothing),
                                                                                                                           New UpgradeField("ProductCartonHourActual", SqlDbType.Int, "", -1, False, True, Nothing),
                                                                                                                           New UpgradeField("ProductUpTimeTarget", SqlDbType.VarChar, 50, -1, False, True, Nothing),
                                                                                                                           New UpgradeField("ProductUpTimeActual", SqlDbType.VarChar, 50, -1, False, True, Nothing),
                                                                                                                           New UpgradeField("DailyRejectTarget", SqlDbType.VarChar, 50, -1, False, True, Nothing),
                                                                                                                           New UpgradeField("DailyRejectActual", SqlDbType.VarChar, 50, -1, False, True, Nothing),
                                                                                                                           New UpgradeField("DailyDownTimeTarget", SqlDbType.VarChar, 50, -1, False, True, Nothing),
                                                                                                                           New UpgradeField("DailyDownTimeActual", SqlDbType.VarChar, 50, -1, False, True, Nothing),
                                                                                                                           New UpgradeField("CreatedDate", SqlDbType.DateTime, "", -1, False, True, Nothing)}),
                                                                                New UpgradeTable("KPIReasonList",
                                                                                                  New UpgradeEntryTable() {
                                                                                                                           New UpgradeField("ReasonID", SqlDbType.Int, "", -1, True, False, Nothing, True),
                                                                                                                           New UpgradeField("ReasonDescription", SqlDbType.VarChar, 250, -1, False, True, Nothing),
                                                                                                                           New UpgradeField("ReasonActive", SqlDbType.Bit, "", -1, False, True, True)})
                                                                                }))
        ' DailyUpTimeActual is VarChar(50), like the other daily columns in KPIProduction.
        lstUpgradeVersion.Add(New UpgradeVersion("2023.07.0701",
                                                      New UpgradeEntryVersion() {
                                                                                  New UpgradeTable("KPIProduction",
                                                                                                  New UpgradeEntryTable() {
                                                                                                                           New UpgradeField("ProductSelectionGUID", SqlDbType.UniqueIdentifier, "", -1, False, True),
                                                                                                                           New UpgradeField("DailyUpTimeActual", SqlDbType.VarChar, 50, -1, False, True)})
                                                                                                                           }))
        ' This is the newest entry; the next version goes after it, with a higher number.
        lstUpgradeVersion.Add(New UpgradeVersion("2024.05.0901",
                                                      New UpgradeEntryVersion() {New UpgradeTable("ProductProduction", New UpgradeEntryTable() {
                                                                                                                                               New UpgradeField("fldProductProductionCartonID", SqlDbType.BigInt, "", -1, False, True, Nothing)})
                                                                                }))
        ' ToArray keeps the entries in list order, which is the rising version order kept above.
        Return New UpgradeDatabase(Sql_GetDBVer, Sql_UpdateDBVer, Sql_InsertDBVer, lstUpgradeVersion.ToArray)
    End Function

    ''' <summary>
    ''' Has the same single SqlConnection parameter as the procedures wrapped in UpgradeProc. After
    ''' it runs, the table is named xITFLabelFormat, while the entries in GetUpgradeDatabase and the
    ''' INSERT in InsertLabelFormatData still name LabelFormat.
    ''' </summary>
    Private Sub RenameTableLabelFormat(ByVal scConnection As SqlConnection)
        ' RenameTable swallows every error, so this returns normally whether or not LabelFormat
        ' exists and whether or not the name xITFLabelFormat is already taken. A second call finds
        ' no table named LabelFormat, so its rename fails inside RenameTable and the table keeps
        ' the name xITFLabelFormat.
        RenameTable("LabelFormat", "xITFLabelFormat", scConnection)
    End Sub

    ''' <summary>
    ''' Renames a table with sp_rename, passing both names as parameters so neither is spliced into
    ''' the SQL text. Every exception is caught and dropped. A missing source table, a target name
    ''' already in use or a closed connection therefore all end silently, and the caller cannot tell
    ''' whether the rename took place.
    ''' </summary>
    Private Sub RenameTable(strCurrentTableName As String, strNewTableName As String, ByVal scConnection As SqlConnection)
        ' The Using block sits inside the Try. When ExecuteNonQuery throws, the command is
        ' disposed first and the exception then reaches the empty Catch. Errors raised while
        ' building the command or adding its parameters end there as well.
        Try
            ' sp_rename takes its arguments by position here: the first is the object's current
            ' name and the second is its new name. The current name may carry a schema prefix, but
            ' the new name is used as it stands, so a value such as dbo.Name would become a table
            ' whose name contains the dot. On success, SQL Server also sends an informational
            ' caution message, which SqlClient reports through the connection's InfoMessage event
            ' rather than as an exception.
            Dim strQuery As String = "EXEC sp_rename @CurrentTableName, @NewTableName"
            ' The command keeps the default 30-second CommandTimeout. Renaming a table needs a
            ' schema lock on it, so if another session holds locks on the table for longer than
            ' that, ExecuteNonQuery throws a timeout, and the Catch hides it like any other error.
            Using scCommand As New SqlCommand(strQuery, scConnection)
                ' AddWithValue infers NVarChar from a String value, which matches the nvarchar
                ' parameters of sp_rename. A name passed as Nothing leaves the parameter's Value
                ' null, which SqlClient treats as not supplied, so the call fails and the error is
                ' swallowed below.
                scCommand.Parameters.AddWithValue("@CurrentTableName", strCurrentTableName)
                ' The new name carries no schema, and sp_rename keeps the object in its current
                ' schema. So for RenameTableLabelFormat, the table becomes xITFLabelFormat in
                ' whatever schema LabelFormat was in.
                scCommand.Parameters.AddWithValue("@NewTableName", strNewTableName)
                ' The row count that ExecuteNonQuery returns is ignored. Reaching the end of the
                ' Try only means that no exception was raised.
                scCommand.ExecuteNonQuery()
            End Using
        Catch ex As Exception
        End Try
    End Sub

    Private Sub InsertDefalltValueForLabelFormatTable(ByVal scConnection As SqlConnection)
        ' Traced through the parameter order of InsertLabelFormatData, the call below writes ID 0
        ' and "Generic Label" as both name and description. It also writes WeightBaseID "1" with
        ' barcode "1", FixedWeightID "7" with barcode "29", NutritionID "2" with barcode "2",
        ' SubLabelWeightBaseID "0" with barcode "1", and SubLabelFixedWeightID "0" with barcode
        ' "29". The arguments are positional, so swapping two numbers writes them into each
        ' other's columns without any error.
        Try
            ' The numeric arguments go to String parameters, so Visual Basic turns them into text
            ' first; for example, 29 becomes "29". This only compiles with Option Strict Off.
            ' Every exception from the insert is swallowed here, so the caller carries on with no
            ' row written and no error. The tray-size and carton defaults have no such Try and
            ' pass their errors up.
            InsertLabelFormatData(0, "Generic Label", "Generic Label", 1, 1, 7, 29, 2, 2, 0, 1, 0, 29, scConnection)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Inserts one LabelFormat row. Every value except the ID is sent as text, and errors are not
    ''' caught here but in InsertDefalltValueForLabelFormatTable.
    ''' </summary>
    Private Sub InsertLabelFormatData(ByVal intLabelID As Integer, ByVal strLabelName As String, ByVal strLabelDescription As String, ByVal strLabelWeightBaseID As String, ByVal strLabelWeightBaseBarcodeNo As String,
                                      ByVal strLabelFixedWeightID As String, ByVal strLabelFixedWeightBarcodeNo As String, ByVal strLabelNutritionID As String, ByVal strLabelNutritionBarcodeNo As String,
                                      ByVal strSubLabelWeightBaseID As String, ByVal strSubLabelWeightBaseBarcodeNo As String, ByVal strSubLabelFixedWeightID As String, ByVal strSubLabelFixedWeightBarcodeNo As String,
                                      ByVal scConnection As SqlConnection)
        ' Lists only the 13 columns created in 1.0.47.0. Columns added to LabelFormat in later
        ' versions are left out of this INSERT.
        Dim strQuery As String = "INSERT INTO [LabelFormat]" &
                                 " (  fldLabelFormatID , fldLabelFormatName , fldLabelFormatDescription , fldLabelFormatWeightBaseID , fldLabelFormatWeightBaseBarcodeNo , fldLabelFormatFixedWeightID , fldLabelFormatFixedWeightBarcodeNo , fldLabelFormatNutritionID , fldLabelFormatNutritionBarcodeNo , fldSubLabelWeightBaseID , fldSubLabelWeightBaseBarcodeNo , fldSubLabelFixedWeightID , fldSubLabelFixedWeightBarcodeNo )" &
                                 " " &
                                 " VALUES " &
                                 "(@LabelID ,@LabelName ,@LabelDescription ,@LabelWeightBaseID ,@LabelWeightBaseBarcodeNo ,@LabelFixedWeightID ,@LabelFixedWeightBarcodeNo ,@LabelNutritionID ,@LabelNutritionBarcodeNo ,@SubLabelWeightBaseID ,@SubLabelWeightBaseBarcodeNo ,@SubLabelFixedWeightID ,@SubLabelFixedWeightBarcodeNo )"
        ' The command runs on the connection as given, so that connection must already be open. If
        ' it has a pending local SqlTransaction, ExecuteNonQuery throws, because the command's
        ' Transaction is never set; the same holds for every command in this module.
        Using scCommand As New SqlCommand(strQuery, scConnection)
            ' @LabelID is the only parameter added from an Integer, so AddWithValue gives it the
            ' Int type, which matches fldLabelFormatID. The default call gives it 0, the same
            ' value the tray and carton defaults use for their own ID columns.
            scCommand.Parameters.AddWithValue("@LabelID", intLabelID)
            ' Each String parameter is sent as NVarChar, with a size taken from the value's
            ' length. This matches the NVarChar columns of LabelFormat, so SQL Server needs no
            ' type conversion on insert.
            scCommand.Parameters.AddWithValue("@LabelName", strLabelName)
            ' The name and the description get the same text, "Generic Label", from the default
            ' call. Their columns are 250 and 500 characters wide, so the 13 characters fit
            ' easily.
            scCommand.Parameters.AddWithValue("@LabelDescription", strLabelDescription)
            ' Parameters are matched by name, not by position, so the order of these AddWithValue
            ' calls need not follow the VALUES list. What matters is that each @ name appears in
            ' both the query and one call. A name in the query with no call makes SQL Server
            ' reject the batch for an undeclared variable.
            scCommand.Parameters.AddWithValue("@LabelWeightBaseID", strLabelWeightBaseID)
            ' If a caller passes Nothing for any of these strings, the parameter's Value is null,
            ' which SqlClient treats as not supplied. The INSERT then fails instead of writing
            ' NULL, and when the default call is the caller, that failure is swallowed.
            scCommand.Parameters.AddWithValue("@LabelWeightBaseBarcodeNo", strLabelWeightBaseBarcodeNo)
            ' The fixed-weight ID gets "7" and its barcode number gets "29" in the default row,
            ' traced from the sixth and seventh arguments of the call.
            scCommand.Parameters.AddWithValue("@LabelFixedWeightID", strLabelFixedWeightID)
            scCommand.Parameters.AddWithValue("@LabelFixedWeightBarcodeNo", strLabelFixedWeightBarcodeNo)
            ' NutritionID is "2" in the default row. Its column is widened to 50 only in
            ' 2020.12.1801, a different version from its barcode column, which is widened in
            ' 2020.09.2201.
            scCommand.Parameters.AddWithValue("@LabelNutritionID", strLabelNutritionID)
            ' The nutrition barcode also gets "2". The default row repeats the ID as the barcode
            ' only for the weight-base pair (1 and 1) and the nutrition pair (2 and 2).
            scCommand.Parameters.AddWithValue("@LabelNutritionBarcodeNo", strLabelNutritionBarcodeNo)
            ' Both sub-label IDs are "0" in the default row. fldSubLabelWeightBaseID is widened to
            ' 50 in 2020.12.1801, but the sub-label barcode columns stay at NVarChar(10)
            ' throughout this history.
            scCommand.Parameters.AddWithValue("@SubLabelWeightBaseID", strSubLabelWeightBaseID)
            ' This sub-label barcode column stays at 10 characters in every version, so a longer
            ' value never fits. The default value "1" is one character.
            scCommand.Parameters.AddWithValue("@SubLabelWeightBaseBarcodeNo", strSubLabelWeightBaseBarcodeNo)
            ' fldSubLabelFixedWeightID is also widened to 50 in 2020.12.1801, and the default row
            ' gives it "0".
            scCommand.Parameters.AddWithValue("@SubLabelFixedWeightID", strSubLabelFixedWeightID)
            ' The sub-label fixed-weight barcode gets "29", the same value as the main
            ' fixed-weight barcode in the default row.
            scCommand.Parameters.AddWithValue("@SubLabelFixedWeightBarcodeNo", strSubLabelFixedWeightBarcodeNo)
            ' ExecuteNonQuery returns the affected row count, 1 on success, and that count is not
            ' used. Nothing here checks for an existing row with ID 0. Whether a repeated call
            ' adds a second such row or fails depends on the table's constraints, not on this
            ' code.
            scCommand.ExecuteNonQuery()
        End Using
    End Sub

    Private Sub InsertDefalltValueForxITFTraySizeTable(ByVal scConnection As SqlConnection)
        ' Passes 1 and 1 to String parameters, which are sent as "1". The description text repeats
        ' these top and bottom IDs, so change both together. There is no Try here, so an INSERT
        ' error goes straight to the caller.
        InsertxITFTraySizeData(0, "Default Tray", "Packaging Program - Top:  1, Bottom: 1", 1, 1, scConnection)
    End Sub

    ''' <summary>
    ''' Inserts one xITFTraySize row. TrayTare and the columns added from 2021.02.1701 onward are
    ''' not set by this INSERT.
    ''' </summary>
    Private Sub InsertxITFTraySizeData(intTraySizeID As Integer, strTraySizeName As String, strTraySizeDescription As String, strTopTraySizeID As String, strBottomTraySizeID As String, ByVal scConnection As SqlConnection)
        Dim strQuery As String = "INSERT INTO [xITFTraySize] (TraySizeID, TraySizeName, TraySizeDescription, TopTraySizeID, BottomTraySizeID) VALUES (@TraySizeID ,@TraySizeName, @TraySizeDescription ,@TopTraySizeID ,@BottomTraySizeID)"
        ' The command keeps the default 30-second CommandTimeout. If another session holds a lock
        ' on xITFTraySize for longer than that, ExecuteNonQuery throws a timeout, which goes
        ' straight up to the caller.
        Using scCommand As New SqlCommand(strQuery, scConnection)
            ' TraySizeID 0 corresponds to the text "0" that
            ' ProductProduction.fldProductProductionTraySizeID starts with. When SQL Server
            ' compares the two, it converts the text to the Int 0, which matches this row.
            scCommand.Parameters.AddWithValue("@TraySizeID", intTraySizeID)
            ' TraySizeName is NVarChar(50), and "Default Tray" is 12 characters. A name longer
            ' than 50 characters makes the insert fail with a truncation error instead of being
            ' cut.
            scCommand.Parameters.AddWithValue("@TraySizeName", strTraySizeName)
            ' TraySizeDescription is NVarChar(250), so the 38-character default leaves ample room.
            ' A description built from other top and bottom IDs stays well inside that width.
            scCommand.Parameters.AddWithValue("@TraySizeDescription", strTraySizeDescription)
            ' The default row gives TopTraySizeID the text "1", while its own TraySizeID is 0.
            scCommand.Parameters.AddWithValue("@TopTraySizeID", strTopTraySizeID)
            ' TopTraySizeID and BottomTraySizeID are NVarChar(10), so any value passed must be 10
            ' characters or fewer. The default "1" is one character.
            scCommand.Parameters.AddWithValue("@BottomTraySizeID", strBottomTraySizeID)
            ' As with the LabelFormat insert, the row count is not checked. Nothing here stops a
            ' second row with TraySizeID 0 on a repeated call, unless the table's constraints do.
            scCommand.ExecuteNonQuery()
        End Using

    End Sub

    Private Sub InsertDefalltValueForxITFLabelCartonFormatTable(ByVal scConnection As SqlConnection)
        ' The file path is a bare file name with no folder. There is no Try here, so errors pass
        ' to the caller.
        InsertxITFLabelCartonFormatData(0, "Generic Carton", "LabelCarton.btw", "Generic Carton", scConnection)
    End Sub

    ''' <summary>
    ''' Inserts one xITFLabelCartonFormat row. GroupID and LabelPalletFilePath, added in later
    ''' versions, are not set by this INSERT.
    ''' </summary>
    Private Sub InsertxITFLabelCartonFormatData(intID As Integer, strLabelName As String, strLabelFilePath As String, strLabelDescription As String, ByVal scConnection As SqlConnection)
        ' SQL Server converts the literal '1' to bit 1, so every row written here starts active
        ' whatever the arguments are.
        Dim strQuery As String = "INSERT INTO [xITFLabelCartonFormat] (ID, LabelName, LabelFilePath, LabelDescription, IsActive) VALUES (@ID ,@LabelName, @LabelFilePath, @LabelDescription ,'1')"
        ' Like the other inserts here, this command keeps the default text command type and
        ' 30-second timeout. No error handling surrounds it, so any failure leaves no row and
        ' passes up through InsertDefalltValueForxITFLabelCartonFormatTable to its caller.
        Using scCommand As New SqlCommand(strQuery, scConnection)
            ' ID is added from an Integer, so it is sent as Int, which matches the Int ID column.
            ' The default call passes 0.
            scCommand.Parameters.AddWithValue("@ID", intID)
            ' LabelName is NVarChar(50), and "Generic Carton" is 14 characters. A name over 50
            ' characters makes the insert fail with a truncation error instead of being cut.
            scCommand.Parameters.AddWithValue("@LabelName", strLabelName)
            ' LabelFilePath is NVarChar(250). The value is stored exactly as passed, so the
            ' default bare file name stays without any folder.
            scCommand.Parameters.AddWithValue("@LabelFilePath", strLabelFilePath)
            ' LabelDescription is NVarChar(500), the widest of the three text columns set here.
            ' The default call repeats the label name as the description.
            scCommand.Parameters.AddWithValue("@LabelDescription", strLabelDescription)
            ' The affected row count is not read. A normal return means the single row, with
            ' IsActive set to 1 by the literal, has been written on the caller's connection.
            scCommand.ExecuteNonQuery()
        End Using

    End Sub

End Module
