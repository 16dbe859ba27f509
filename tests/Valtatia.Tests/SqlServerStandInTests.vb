Imports System.Data.SqlClient

''' <summary>The SQL Server stand-in as the program's SqlClient uses it: the T-SQL rules it translates, types, batches, transactions and errors.</summary>
Public Class SqlServerStandInTests

    ''' <summary>
    ''' Created once, on the first use of Value, and shared by every test in this class, so rows one
    ''' test inserts stay visible to the others. The Tag column gets a fresh newid() whenever an
    ''' insert leaves it out.
    ''' </summary>
    Private Shared ReadOnly m_strCn As New Lazy(Of String)(Function()
                                                              Dim strCn = TestDatabase.Create("t_rules")
                                                              TestDatabase.Execute("t_rules", "CREATE TABLE [Item] ([ItemID] INT IDENTITY(1,1) NOT NULL PRIMARY KEY, [Name] NVARCHAR(50) NULL, [Qty] INT NULL, " &
                                                                                   "[Price] MONEY NULL, [Made] DATETIME NULL, [Active] BIT NULL, [Note] NVARCHAR(MAX) NULL, [Tag] UNIQUEIDENTIFIER NULL DEFAULT newid())")
                                                              Return strCn
                                                          End Function)

    Private Shared Function Insert(cn As SqlConnection, strName As Object, intQty As Integer, datMade As Date, blnActive As Boolean) As Integer
        Using cmd As New SqlCommand("INSERT INTO dbo.Item (Name, Qty, Price, Made, Active) VALUES (@Name, @Qty, @Price, @Made, @Active) SELECT @@IDENTITY", cn)
            cmd.Parameters.AddWithValue("@Name", strName)
            cmd.Parameters.AddWithValue("@Qty", intQty)
            ' Price is always 12.345, and MONEY keeps four decimal places, so the value reads back
            ' unchanged.
            cmd.Parameters.AddWithValue("@Price", 12.345D)
            cmd.Parameters.AddWithValue("@Made", datMade)
            cmd.Parameters.AddWithValue("@Active", blnActive)
            Return CInt(cmd.ExecuteScalar())
        End Using
    End Function

    <Fact>
    Public Sub Select_TranslatesTopIsNullConcatenationDatesAndQualifiedNames()
        Using cn As New SqlConnection(m_strCn.Value)
            cn.Open()
            ' Clears the shared table first, so TOP 2 ordered by Made can only pick from the three
            ' rows inserted here.
            Call New SqlCommand("DELETE Item", cn).ExecuteNonQuery()
            Insert(cn, "Lamb", 3, New Date(2025, 12, 15, 8, 30, 0), True)
            Insert(cn, DBNull.Value, 5, New Date(2025, 12, 16, 14, 5, 0), True)
            Insert(cn, "Pork", 7, New Date(2025, 12, 17, 9, 0, 0), True)
            Dim dt As New DataTable()
            ' With rows ordered by Made, TOP 2 keeps Lamb (15 Dec) and the nameless row (16 Dec).
            ' ISNULL turns the null Name into 'none', giving 'none x5'. DATEDIFF from 15 Dec to 20
            ' Dec is 5. CONVERT(INT, '42') plus Qty 5 on the second row gives 47.
            Using da As New SqlDataAdapter("SELECT TOP 2 ISNULL(Name, 'none') + ' x' + CONVERT(NVARCHAR(10), Qty) AS Label, DATEADD(day, 1, Made) AS NextDay, " &
                                           "DATEPART(hour, Made) AS H, DATENAME(dw, Made) AS WeekDay, DATEDIFF(day, Made, CONVERT(DATETIME, '2025-12-20', 102)) AS DaysLeft, " &
                                           "CONVERT(INT, '42') + Qty AS Answer FROM t_rules.dbo.Item WHERE Active = 1 AND Made < GETDATE() ORDER BY Made", cn)
                da.Fill(dt)
            End Using
            Assert.Equal(2, dt.Rows.Count)
            Assert.Equal("Lamb x3", CStr(dt.Rows(0)("Label")))
            Assert.Equal("none x5", CStr(dt.Rows(1)("Label")))
            ' DATEADD moves 15 Dec 08:30 forward by one day to 16 Dec 08:30 and keeps the time.
            Assert.Equal(New Date(2025, 12, 16, 8, 30, 0), CDate(dt.Rows(0)("NextDay")))
            Assert.Equal(14L, CLng(dt.Rows(1)("H")))
            Assert.Equal("Monday", CStr(dt.Rows(0)("WeekDay")))
            Assert.Equal(5L, CLng(dt.Rows(0)("DaysLeft")))
            Assert.Equal(47L, CLng(dt.Rows(1)("Answer")))
        End Using
    End Sub

    <Fact>
    Public Sub Results_CarryTheColumnTypes()
        Using cn As New SqlConnection(m_strCn.Value)
            cn.Open()
            Dim intID = Insert(cn, "Typed", 1, New Date(2026, 1, 2, 3, 4, 5), False)
            Dim dt As New DataTable()
            Using da As New SqlDataAdapter("SELECT ItemID, Name, Price, Made, Active, Tag FROM Item WHERE ItemID = " & intID, cn)
                da.Fill(dt)
            End Using
            ' Each SQL type must map to its .NET type: INT to Integer, NVARCHAR to String, MONEY
            ' to Decimal, DATETIME to Date, BIT to Boolean and UNIQUEIDENTIFIER to Guid.
            Assert.Equal({GetType(Integer), GetType(String), GetType(Decimal), GetType(Date), GetType(Boolean), GetType(Guid)},
                         dt.Columns.Cast(Of DataColumn).Select(Function(c) c.DataType).ToArray())
            Assert.Equal(12.345D, CDec(dt.Rows(0)("Price")))
            Assert.False(CBool(dt.Rows(0)("Active")))
            ' Insert never sets Tag, so a non-empty Guid shows that the column default ran.
            Assert.NotEqual(Guid.Empty, dt.Rows(0)("Tag"))
        End Using
    End Sub

    <Fact>
    Public Sub Statements_WithoutSeparatorsAndDeleteWithoutFrom_CountRows()
        Using cn As New SqlConnection(m_strCn.Value)
            cn.Open()
            Dim intID = Insert(cn, "Gone", 1, Date.Now, True)
            ' Two statements run with no separator, and the DELETE omits FROM. ExecuteNonQuery
            ' sums their row counts: 1 updated plus 1 deleted gives 2.
            Using cmd As New SqlCommand("UPDATE Item SET Qty = Qty + 1 WHERE ItemID = @ID DELETE Item WHERE ItemID = @ID", cn)
                cmd.Parameters.AddWithValue("@ID", intID)
                Assert.Equal(2, cmd.ExecuteNonQuery())
            End Using
            Assert.Equal(0L, CLng(New SqlCommand("SELECT COUNT(*) FROM Item WHERE ItemID = " & intID, cn).ExecuteScalar()))
        End Using
    End Sub

    <Fact>
    Public Sub Transactions_RollBackAndCommit()
        Using cn As New SqlConnection(m_strCn.Value)
            cn.Open()
            Dim tx = cn.BeginTransaction()
            ' The command is bound to tx, so the insert belongs to the transaction; its identity
            ' is still returned before the rollback.
            Dim intID = CInt(New SqlCommand("INSERT INTO Item (Name) VALUES ('tx') SELECT @@IDENTITY", cn, tx).ExecuteScalar())
            tx.Rollback()
            ' Runs with no transaction after the rollback, so a count of 0 shows the row was
            ' discarded.
            Assert.Equal(0L, CLng(New SqlCommand("SELECT COUNT(*) FROM Item WHERE ItemID = " & intID, cn).ExecuteScalar()))
            tx = cn.BeginTransaction()
            intID = CInt(New SqlCommand("INSERT INTO Item (Name) VALUES ('tx') SELECT @@IDENTITY", cn, tx).ExecuteScalar())
            tx.Commit()
            Assert.Equal(1L, CLng(New SqlCommand("SELECT COUNT(*) FROM Item WHERE ItemID = " & intID, cn).ExecuteScalar()))
        End Using
    End Sub

    <Fact>
    Public Sub Errors_ComeBackAsSqlErrors()
        Using cn As New SqlConnection(m_strCn.Value)
            cn.Open()
            ' 208 is SQL Server's error number for an invalid object name.
            Dim ex = Assert.Throws(Of SqlException)(Sub() Call New SqlCommand("SELECT * FROM NoSuchTable", cn).ExecuteScalar())
            Assert.Equal(208, ex.Number)
        End Using
        Dim exLogin = Assert.Throws(Of SqlException)(Sub()
                                                         ' Only the password in the connection string
                                                         ' changes, so the failure comes from the login
                                                         ' rather than from a missing database; 18456 is SQL
                                                         ' Server's login-failed number.
                                                         Using cn As New SqlConnection(m_strCn.Value.Replace("Password=pcs", "Password=wrong"))
                                                             cn.Open()
                                                         End Using
                                                     End Sub)
        Assert.Equal(18456, exLogin.Number)
    End Sub
End Class
