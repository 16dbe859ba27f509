' Reads special retail prices for a product and company from the ProductRetailSpecial table, using
' parameterised SQL over the shared g_strConnectionString. GetCompanyPriceSpecial hands back one
' matching row as a DataTable and wraps any failure in an ApplicationException. GetRetailPrice
' returns a single Decimal. It keeps one connection open for two queries: first the active
' specials without dates, then the active dated ones. Each row is weighed against the price found
' so far. A result of 0 means no special price applied.
Imports System.Data.SqlClient

Public Class clsDbPCSProductRetailSpecial

    ''' <summary>
    ''' Returns a table with at most one row, because of TOP 1, for the given product and company.
    ''' The table is empty when nothing matches. Since there is no ORDER BY, the server decides
    ''' which row comes back when several match.
    ''' </summary>
    Public Shared Function GetCompanyPriceSpecial(ByVal strProductCode As String, ByVal intCompanyID As Integer) As DataTable
        Try
            Dim strSQL As String
            Dim dbaProductRetailSpecial As SqlDataAdapter
            Dim dtbProductRetailSpecial As DataTable
            '------------------
            ' Build SQL string
            '------------------
            strSQL = "SELECT TOP 1 * FROM ProductRetailSpecial" &
            " WHERE (fldProductRetailSpecialCompanyID = @fldProductRetailSpecialCompanyID) " &
            " AND (fldProductCode = @fldProductCode)"
            '-------------------------------------
            ' Create Connection and DataAdapter
            '-------------------------------------
            Using sqlConnection As New SqlClient.SqlConnection(g_strConnectionString)
                sqlConnection.Open()
                '------------------------------
                ' Create and Fill DataAdapter
                '------------------------------
                Using dbaCompanySpecialPrice As New SqlClient.SqlCommand(strSQL, sqlConnection)
                    ' Parameters are bound by name, so the order they are added in does not have
                    ' to follow their order in the SQL text.
                    dbaCompanySpecialPrice.Parameters.Add(New SqlParameter("@fldProductCode", strProductCode))
                    dbaCompanySpecialPrice.Parameters.Add(New SqlParameter("@fldProductRetailSpecialCompanyID", intCompanyID))
                    Using dbaAdapter As New SqlClient.SqlDataAdapter(dbaCompanySpecialPrice)
                        ' The adapter is kept in an outer variable only to run Fill. It is
                        ' disposed when the Using block ends, while the filled table lives on.
                        dbaProductRetailSpecial = dbaAdapter
                        dtbProductRetailSpecial = New DataTable("ProductRetailSpecial")
                        dbaProductRetailSpecial.Fill(dtbProductRetailSpecial)
                    End Using
                End Using
                '--------------------------
                ' Close Database Objects
                '--------------------------
            End Using
            '--------------------------
            ' Return DataSet
            '--------------------------
            GetCompanyPriceSpecial = dtbProductRetailSpecial
        Catch ex As Exception
            ' The original exception stays as the inner exception, and its message is appended
            ' after the prefix, so callers see both.
            Throw New ApplicationException("clsDbPCSProductRetailSpecial.GetCompanyPriceLevel: Error retrieving data from table ""ProductRetailSpecial"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Unlike GetCompanyPriceSpecial, this has no Catch. Database errors reach the caller
    ''' unwrapped, and Finally only disposes the connection.
    ''' </summary>
    Friend Shared Function GetRetailPrice(lngCompanyID As Long, strProduct As String) As Decimal
        Dim cn As SqlConnection


        Dim strSQL As String
        Dim ds As DataSet


        Dim drw As DataRow
        Dim dtmStartDate As Date
        Dim dtmEndDate As Date
        Dim decProductPrice As Decimal = 0

        ' Both queries select many columns, but only the price and the two dates are read below.
        strSQL = "SELECT fldProductCode, fldProductRetailSpecialCompanyID, fldProductRetailSpecialStartDate, fldProductRetailSpecialEndDate, " &
                 "fldProductRetailSpecialPrice, fldProductRetailSpecialDateDependent, fldProductRetailSpecialActive, fldProductRetailSpecialCost, " &
                 "ProductRetailNormalPrice, ProductRetailNormalCost, ProductRetailSpecialPrice, ProductRetailSpecialCost, ProductRetailSpecialModified, " &
                 "ProductRetailSpecialID " &
                 "FROM ProductRetailSpecial " &
                 "WHERE (fldProductCode = @fldProductCode) " &
                 "And (fldProductRetailSpecialCompanyID = @fldProductRetailSpecialCompanyID) " &
                 "And (fldProductRetailSpecialActive = @fldProductRetailSpecialActive) " &
                 "And (fldProductRetailSpecialDateDependent = @fldProductRetailSpecialDateDependent)"

        ' The connection is created before Try so that Finally can always dispose it. It is opened
        ' once and reused by both commands.
        cn = New SqlConnection(g_strConnectionString)

        Try
            cn.Open()
            ' 1. Get the latest non time dependent SPECIAL product price
            Using cmd As New SqlCommand(strSQL, cn)
                With cmd
                    .Parameters.AddWithValue("@fldProductCode", strProduct)
                    .Parameters.AddWithValue("@fldProductRetailSpecialCompanyID", lngCompanyID)
                    ' The first pass takes only active rows that are not date dependent, so these
                    ' prices apply at any time.
                    .Parameters.AddWithValue("@fldProductRetailSpecialActive", True)
                    .Parameters.AddWithValue("@fldProductRetailSpecialDateDependent", False)
                End With
                'Fill a DataSet
                Dim da = New SqlClient.SqlDataAdapter(cmd)
                ds = New DataSet
                da.Fill(ds, "ProductRetailSpecial")
            End Using
            ' Only SPECIAL Prices
            ' NOTE: if the special price is 0.0 then there is no
            '       SPECIAL price
            For Each drw In ds.Tables(0).Rows
                ' A row replaces the running price when it is lower, or when the running price is
                ' still 0. For example, rows 5.00, 3.50, 4.20 give 5.00, then 3.50, then stay at
                ' 3.50. The values come from Object columns and are compared through late binding.
                If (decProductPrice > drw("fldProductRetailSpecialPrice")) Or (decProductPrice = 0) Then
                    decProductPrice = drw("fldProductRetailSpecialPrice")
                End If
            Next
            ' The first DataSet is disposed before the variable is reused for the dated query.
            ds.Dispose()

            ' 2. Get the latest time dependent SPECIAL product price
            strSQL = "SELECT fldProductCode, fldProductRetailSpecialCompanyID, fldProductRetailSpecialStartDate, fldProductRetailSpecialEndDate, " &
                     "fldProductRetailSpecialPrice, fldProductRetailSpecialDateDependent, fldProductRetailSpecialActive, fldProductRetailSpecialCost, " &
                     "ProductRetailNormalPrice, ProductRetailNormalCost, ProductRetailSpecialPrice, ProductRetailSpecialCost, ProductRetailSpecialModified, " &
                     "ProductRetailSpecialID " &
                     "FROM ProductRetailSpecial " &
                     "WHERE (fldProductCode = @fldProductCode) " &
                     "And (fldProductRetailSpecialCompanyID = @fldProductRetailSpecialCompanyID) " &
                     "And (fldProductRetailSpecialActive = @fldProductRetailSpecialActive) " &
                     "And (fldProductRetailSpecialDateDependent = @fldProductRetailSpecialDateDependent)"

            Using cmd As New SqlCommand(strSQL, cn)
                With cmd
                    .Parameters.AddWithValue("@fldProductCode", strProduct)
                    .Parameters.AddWithValue("@fldProductRetailSpecialCompanyID", lngCompanyID)
                    .Parameters.AddWithValue("@fldProductRetailSpecialActive", True)
                    ' The second pass keeps the same company, product and active filters, but asks
                    ' for date-dependent rows only.
                    .Parameters.AddWithValue("@fldProductRetailSpecialDateDependent", True)
                End With
                'Fill a DataSet
                Dim da = New SqlClient.SqlDataAdapter(cmd)
                ds = New DataSet
                da.Fill(ds, "ProductRetailSpecial")
            End Using
            ' A dated row counts only while Now is at or after its start and strictly before its
            ' end. It must also pass the same lower-or-zero rule as the first pass. So a dated
            ' price wins over the undated result only when it is lower, or when the first pass
            ' found nothing.
            For Each drw In ds.Tables(0).Rows


                ' The time part is forced to 00:00:00 for the start and 23:59:59 for the end, so
                ' an offer runs from the start of its first day to the end of its last day. The
                ' stored dates are used directly, with only their time part replaced.
                dtmStartDate = CDate(drw("fldProductRetailSpecialStartDate")).Date
                ' Because the end check is strict, the final second of the last day already falls
                ' outside the offer.
                dtmEndDate = CDate(drw("fldProductRetailSpecialEndDate")).Date.Add(New TimeSpan(23, 59, 59))

                ' Today in between the range ??
                If (Date.Compare(dtmStartDate, Now) <= 0 And Date.Compare(dtmEndDate, Now) > 0 _
                    AndAlso (decProductPrice > drw("fldProductRetailSpecialPrice") Or decProductPrice = 0)) Then
                    decProductPrice = drw("fldProductRetailSpecialPrice")
                End If
            Next
            cn.Close()
        Finally
            If cn IsNot Nothing Then
                cn.Dispose()
            End If
        End Try

        ' Gives 0 when no row matched in either pass, or when the price picked last was itself 0.
        Return decProductPrice

    End Function


End Class
