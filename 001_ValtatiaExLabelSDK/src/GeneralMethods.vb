Imports System.Data.SqlClient
Imports System.IO
Imports System.IO.Compression
Imports System.Text.RegularExpressions
Imports Microsoft.VisualBasic.FileIO

''' <summary>
''' Conversions and data-file readers used by the label SDK and its callers.
''' </summary>
Public Module GeneralMethods

    ''' <summary>
    ''' Null, DBNull and text that Double.TryParse rejects in the current culture all give
    ''' intDefault; otherwise Math.Round rounds half to even, so "2.5" gives 2 and "3.5" gives 4,
    ''' and a value outside Integer's range makes CInt throw.
    ''' </summary>
    Public Function ConvertToInteger(objValue As Object, intDefault As Integer) As Integer
        Dim dblValue As Double
        If objValue IsNot Nothing AndAlso Not IsDBNull(objValue) AndAlso Double.TryParse(CStr(objValue), dblValue) Then Return CInt(Math.Round(dblValue))
        Return intDefault
    End Function

    ''' <summary>
    ''' Same checks as ConvertToInteger, but the parsed Decimal is returned without rounding.
    ''' </summary>
    Public Function ConvertToDecimal(objValue As Object, decDefault As Decimal) As Decimal
        Dim decValue As Decimal
        If objValue IsNot Nothing AndAlso Not IsDBNull(objValue) AndAlso Decimal.TryParse(CStr(objValue), decValue) Then Return decValue
        Return decDefault
    End Function

    ''' <summary>
    ''' DateTime.MinValue is the result for null, DBNull or unparsable text, so callers test against
    ''' it instead of getting a default.
    ''' </summary>
    Public Function ConvertToDateTime(objValue As Object) As DateTime
        Dim datValue As DateTime
        If objValue IsNot Nothing AndAlso Not IsDBNull(objValue) AndAlso DateTime.TryParse(CStr(objValue), datValue) Then Return datValue
        Return DateTime.MinValue
    End Function

    ''' <summary>
    ''' Replaces strFind in strSource by strReplace, which may use $&amp; for the text found.
    ''' </summary>
    Public Function ReplaceString(strSource As String, strFind As String, strReplace As String, blnIgnoreCase As Boolean, blnWholeWord As Boolean) As String
        ' An empty pattern would match between every character, so empty find text leaves the
        ' source unchanged.
        If String.IsNullOrEmpty(strFind) Then Return strSource
        ' Only strFind is escaped and taken literally; strReplace is still a regex replacement, so
        ' a literal dollar sign there must be written as $$.
        Dim strPattern As String = Regex.Escape(strFind)
        ' With whole word, "ab" is replaced in "ab cd" but not inside "abc".
        If blnWholeWord Then strPattern = "\b" & strPattern & "\b"
        Return Regex.Replace(strSource, strPattern, strReplace, If(blnIgnoreCase, RegexOptions.IgnoreCase, RegexOptions.None))
    End Function

    ''' <summary>
    ''' Comma-separated text, fields optionally in double quotes, to a table of string columns.
    ''' Without a header row the columns are named Column1, Column2, ...
    ''' </summary>
    Public Function ConvertCSVDataToDataTable(strCSVData As String, strTableName As String, blnFirstRowIsHeader As Boolean) As DataTable
        Dim dtTable As New DataTable(strTableName)
        ' TextFieldParser handles quoted fields with embedded commas and line breaks, which a
        ' plain split would break apart.
        Using objParser As New TextFieldParser(New StringReader(strCSVData))
            objParser.TextFieldType = FieldType.Delimited
            objParser.SetDelimiters(",")
            objParser.HasFieldsEnclosedInQuotes = True
            ' Spaces around data values are kept; only header names are trimmed below.
            objParser.TrimWhiteSpace = False
            Dim blnFirst As Boolean = True
            While Not objParser.EndOfData
                Dim arrFields As String() = objParser.ReadFields()
                If arrFields Is Nothing Then Continue While
                ' Columns grow as wider rows appear, so a 2-field header followed by a 3-field row
                ' adds "Column3"; a duplicate header name makes Columns.Add throw.
                While dtTable.Columns.Count < arrFields.Length
                    dtTable.Columns.Add(If(blnFirst AndAlso blnFirstRowIsHeader, arrFields(dtTable.Columns.Count).Trim(), "Column" & (dtTable.Columns.Count + 1)), GetType(String))
                End While
                ' The header row only names columns and is not added as data.
                If blnFirst AndAlso blnFirstRowIsHeader Then
                    blnFirst = False
                    Continue While
                End If
                blnFirst = False
                ' A row shorter than the table leaves its remaining columns DBNull.
                dtTable.Rows.Add(arrFields)
            End While
        End Using
        Return dtTable
    End Function

    Public Function ReadTextFileToDataTable(strFilePath As String, strTableName As String, blnFirstRowIsHeader As Boolean) As DataTable
        ' The whole file is read into memory at once and then parsed as CSV text.
        Return ConvertCSVDataToDataTable(File.ReadAllText(strFilePath), strTableName, blnFirstRowIsHeader)
    End Function

    Public Function BuildConnectionString(blnUseWindowAuth As Boolean, strServer As String, strDatabase As String, intTimeOut As Integer, strUserName As String, strPassword As String) As String
        ' ConnectTimeout is in seconds; with Windows authentication the user name and password are
        ' not set.
        Dim objBuilder As New SqlConnectionStringBuilder With {.DataSource = strServer, .InitialCatalog = strDatabase, .ConnectTimeout = intTimeOut, .IntegratedSecurity = blnUseWindowAuth}
        If Not blnUseWindowAuth Then
            objBuilder.UserID = strUserName
            objBuilder.Password = strPassword
        End If
        Return objBuilder.ConnectionString
    End Function

    ''' <summary>
    ''' First worksheet of an .xlsx workbook to a table of string columns.
    ''' </summary>
    Public Function ReadExcelIntoDataTableInfragistic(strFilePath As String, blnFirstRowIsHeader As Boolean, strTableName As String) As DataTable
        Dim dtTable As New DataTable(strTableName)
        ' An .xlsx workbook is a zip of XML parts, so the sheet is read without Excel installed.
        Using objZip As ZipArchive = ZipFile.OpenRead(strFilePath)
            Dim lstShared As New List(Of String)
            ' The shared-string part is optional; cells with t="s" hold an index into it.
            Dim entShared = objZip.GetEntry("xl/sharedStrings.xml")
            If entShared IsNot Nothing Then
                Using s = entShared.Open()
                    ' Every t descendant of an entry is joined, so rich-text runs come out as one
                    ' string.
                    lstShared = XDocument.Load(s).Root.Elements().Select(Function(si) String.Concat(si.Descendants().Where(Function(d) d.Name.LocalName = "t").Select(Function(t) t.Value))).ToList()
                End Using
            End If
            Dim lstRows As New List(Of Dictionary(Of Integer, String))
            Using s = objZip.GetEntry("xl/worksheets/sheet1.xml").Open()
                For Each xRow In XDocument.Load(s).Descendants().Where(Function(d) d.Name.LocalName = "row")
                    Dim dicRow As New Dictionary(Of Integer, String)
                    For Each xCell In xRow.Elements().Where(Function(d) d.Name.LocalName = "c")
                        ' The letters of the cell reference become a zero-based column: "A" gives
                        ' 0 and "AA" gives (1*26+1)-1 = 26.
                        Dim strRef As String = Regex.Match(xCell.Attribute("r").Value, "^[A-Z]+").Value
                        Dim intCol As Integer = strRef.Aggregate(0, Function(n, ch) n * 26 + (AscW(ch) - 64)) - 1
                        ' The value is in v, or in is for inline strings.
                        Dim xValue = xCell.Elements().FirstOrDefault(Function(d) d.Name.LocalName = "v" OrElse d.Name.LocalName = "is")
                        Dim strValue As String = If(xValue Is Nothing, "", xValue.Value)
                        If xCell.Attribute("t") IsNot Nothing AndAlso xCell.Attribute("t").Value = "s" Then strValue = lstShared(CInt(strValue))
                        ' Only cells present in the XML are stored, so rows are sparse.
                        dicRow(intCol) = strValue
                    Next
                    ' Rows are taken in XML order and their r attribute is ignored, so rows absent
                    ' from the XML do not appear as blank rows.
                    lstRows.Add(dicRow)
                Next
            End Using
            ' The column count is the highest column index + 1 over all rows; a row with cells in
            ' A and D alone gives 4 columns.
            Dim intCols As Integer = If(lstRows.Count = 0, 0, lstRows.Max(Function(r) If(r.Count = 0, 0, r.Keys.Max() + 1)))
            For c As Integer = 0 To intCols - 1
                Dim strName As String = "Column" & (c + 1)
                ' A header cell that is missing keeps its ColumnN name.
                If blnFirstRowIsHeader AndAlso lstRows.Count > 0 AndAlso lstRows(0).ContainsKey(c) Then strName = lstRows(0)(c)
                dtTable.Columns.Add(strName, GetType(String))
            Next
            For r As Integer = If(blnFirstRowIsHeader, 1, 0) To lstRows.Count - 1
                Dim drRow As DataRow = dtTable.NewRow()
                For Each kv In lstRows(r)
                    ' Cells absent from the row stay DBNull.
                    drRow(kv.Key) = kv.Value
                Next
                dtTable.Rows.Add(drRow)
            Next
        End Using
        Return dtTable
    End Function

End Module
