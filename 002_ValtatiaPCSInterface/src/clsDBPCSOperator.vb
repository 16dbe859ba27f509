Imports System.Windows.Forms
Imports System.Data.SqlClient
Imports System.IO.File
Imports System.IO.StreamWriter

''' <summary>
''' Checks operator login codes and passwords against the Operator table.
''' </summary>
Friend NotInheritable Class clsDBPCSOperator

#Region " VALIDATE OPERATOR "
    ''' <summary>
    ''' Matches the code and the password together in a single query. The array is declared with
    ''' upper bound 3, so it has four slots. On a match, slots 0 to 2 hold the code, the name and
    ''' the stored password, and slot 3 stays Nothing. With no match, slots 0 to 2 stay "". Any
    ''' exception is shown in a message box and Nothing is returned, so callers must test for
    ''' Nothing as well as for an empty slot 0.
    ''' </summary>
    Friend Shared Function ValidateOperator(ByVal intOperatorCode As Integer, ByVal strPassword As String) As String()
        Dim strReturn(3) As String

        Try
            strReturn(0) = ""
            strReturn(1) = ""
            strReturn(2) = ""
            Dim strSQL As String
            strSQL = "SELECT fldOperatorCode, fldOperatorName, fldOperatorPassword, fldOperatorMaster, fldOperatorActive, fldOperatorDomainUser, fldOperatorMSAGraderCode FROM Operator WHERE (fldOperatorCode = @fldOperatorCode) AND (fldOperatorPassword = @fldOperatorPassword)"
            Using objConnection As New SqlConnection(g_strConnectionString)
                Dim objCommand As New SqlCommand(strSQL, objConnection)
                objConnection.Open()
                objCommand.Parameters.AddWithValue("@fldOperatorCode", intOperatorCode).Value = intOperatorCode
                objCommand.Parameters.AddWithValue("@fldOperatorPassword", strPassword).Value = strPassword
                Dim objReader As SqlDataReader = objCommand.ExecuteReader()
                ' If several rows match, each one overwrites the slots, so the last row read is
                ' the one returned.
                While objReader.Read()
                    strReturn(0) = CStr(intOperatorCode)
                    strReturn(1) = CStr(objReader("fldOperatorName"))
                    strReturn(2) = CStr(objReader("fldOperatorPassword"))
                End While
                objReader.Close()
                objConnection.Close()
            End Using
            Return strReturn
        Catch ex As Exception
            Dim sMessage As String
            sMessage = "Exception Number: " + Err.Number.ToString() + vbCrLf + vbCrLf + "Exception Information :" + ex.ToString()
            MessageBox.Show(sMessage, "Exception", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
        Return Nothing
    End Function
#End Region

End Class
