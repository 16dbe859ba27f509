' Stand-in for Microsoft.ApplicationBlocks.Data.SqlHelper: runs commands over System.Data.SqlClient.
Imports System.Data
Imports System.Data.SqlClient

Namespace Microsoft.ApplicationBlocks.Data

    Public NotInheritable Class SqlHelper

        Private Shared Function NewCommand(cn As SqlConnection, cmdType As CommandType, strText As String, prms As SqlParameter()) As SqlCommand
            Dim cmd As New SqlCommand(strText, cn) With {.CommandType = cmdType}
            If prms IsNot Nothing Then
                For Each p In prms
                    If p IsNot Nothing Then
                        If p.Value Is Nothing Then p.Value = DBNull.Value
                        cmd.Parameters.Add(p)
                    End If
                Next
            End If
            Return cmd
        End Function

        Public Shared Function ExecuteNonQuery(strConnection As String, cmdType As CommandType, strText As String, ParamArray prms As SqlParameter()) As Integer
            Using cn As New SqlConnection(strConnection)
                cn.Open()
                Using cmd = NewCommand(cn, cmdType, strText, prms)
                    Dim intResult = cmd.ExecuteNonQuery()
                    cmd.Parameters.Clear()
                    Return intResult
                End Using
            End Using
        End Function

        Public Shared Function ExecuteDataset(strConnection As String, cmdType As CommandType, strText As String, ParamArray prms As SqlParameter()) As DataSet
            Using cn As New SqlConnection(strConnection)
                cn.Open()
                Using cmd = NewCommand(cn, cmdType, strText, prms), da As New SqlDataAdapter(cmd)
                    Dim ds As New DataSet()
                    da.Fill(ds)
                    cmd.Parameters.Clear()
                    Return ds
                End Using
            End Using
        End Function

        ''' <summary>
        ''' Runs the stored procedure with the values given by position (a SqlParameter gives its value
        ''' and type; its name is not used) and returns the first column of the first row.
        ''' The connection may be closed: it is then opened for the call only.
        ''' </summary>
        Public Shared Function ExecuteScalar(cn As SqlConnection, strProcedure As String, ParamArray arrValues As Object()) As Object
            Dim lstNames As New List(Of String)
            Using cmd As New SqlCommand() With {.Connection = cn}
                For i = 0 To arrValues.Length - 1
                    Dim strName = "@p" & i
                    lstNames.Add(strName)
                    Dim p = TryCast(arrValues(i), SqlParameter)
                    If p IsNot Nothing Then
                        cmd.Parameters.Add(New SqlParameter(strName, p.SqlDbType, p.Size) With {.Value = If(p.Value, DBNull.Value)})
                    Else
                        cmd.Parameters.AddWithValue(strName, If(arrValues(i), DBNull.Value))
                    End If
                Next
                cmd.CommandText = "EXEC " & strProcedure & " " & String.Join(", ", lstNames)
                ' A closed connection is opened for the call and closed again after it.
                Dim blnOpened As Boolean = cn.State <> ConnectionState.Open
                If blnOpened Then cn.Open()
                Try
                    Return cmd.ExecuteScalar()
                Finally
                    If blnOpened Then cn.Close()
                End Try
            End Using
        End Function

    End Class

End Namespace
