' Stand-in for Neodynamic.SDK.Printing (ThermalLabel SDK): label expressions with custom functions and variables.
' Grammar: literals "text" and numbers, [DataFields!Column], Name(args), custom variables, ( ), + and &.
Namespace Neodynamic.SDK.Printing

    Public NotInheritable Class ExpressionBuilder
        Private Shared ReadOnly m_dicFunctions As New Dictionary(Of String, [Delegate])(StringComparer.OrdinalIgnoreCase)
        Private Shared ReadOnly m_dicVariables As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)

        Public Shared Sub SetCustomFunction(strName As String, objFunction As [Delegate])
            m_dicFunctions(strName) = objFunction
        End Sub

        Public Shared Sub SetCustomVariable(strName As String, objValue As Object, objType As Type)
            m_dicVariables(strName) = Convert.ChangeType(objValue, objType)
        End Sub

        Friend Shared Function HasVariable(strName As String) As Boolean
            Return m_dicVariables.ContainsKey(strName)
        End Function

        Public Shared Function Evaluate(strExpression As String, drRow As DataRow) As Object
            Dim p As New Parser With {.Text = strExpression, .Row = drRow}
            Dim objResult = p.ParseSum()
            p.SkipSpace()
            If p.Pos < strExpression.Length Then Throw New FormatException("Unexpected '" & strExpression.Substring(p.Pos) & "' in expression.")
            Return objResult
        End Function

        Private Class Parser
            Public Text As String
            Public Pos As Integer
            Public Row As DataRow

            Public Sub SkipSpace()
                While Pos < Text.Length AndAlso Char.IsWhiteSpace(Text(Pos))
                    Pos += 1
                End While
            End Sub

            Private Function Peek() As Char
                SkipSpace()
                Return If(Pos < Text.Length, Text(Pos), ChrW(0))
            End Function

            Private Sub Expect(c As Char)
                If Peek() <> c Then Throw New FormatException("'" & c & "' expected at " & Pos & " in expression.")
                Pos += 1
            End Sub

            Public Function ParseSum() As Object
                Dim objLeft = ParseTerm()
                Do
                    Dim c = Peek()
                    If c <> "+"c AndAlso c <> "&"c Then Return objLeft
                    Pos += 1
                    Dim objRight = ParseTerm()
                    If c = "+"c AndAlso IsNumber(objLeft) AndAlso IsNumber(objRight) Then
                        objLeft = CDec(objLeft) + CDec(objRight)
                    Else
                        objLeft = (objLeft & "") & (objRight & "")
                    End If
                Loop
            End Function

            Private Shared Function IsNumber(o As Object) As Boolean
                Return TypeOf o Is Integer OrElse TypeOf o Is Decimal OrElse TypeOf o Is Double
            End Function

            Private Function ParseTerm() As Object
                Dim c = Peek()
                If c = """"c Then
                    Dim sb As New Text.StringBuilder()
                    Pos += 1
                    Do
                        If Pos >= Text.Length Then Throw New FormatException("Unterminated string in expression.")
                        If Text(Pos) = """"c Then
                            If Pos + 1 < Text.Length AndAlso Text(Pos + 1) = """"c Then
                                sb.Append(""""c) : Pos += 2 : Continue Do
                            End If
                            Pos += 1
                            Return sb.ToString()
                        End If
                        sb.Append(Text(Pos)) : Pos += 1
                    Loop
                ElseIf c = "("c Then
                    Pos += 1
                    Dim o = ParseSum()
                    Expect(")"c)
                    Return o
                ElseIf c = "["c Then
                    Dim intEnd = Text.IndexOf("]"c, Pos)
                    If intEnd < 0 Then Throw New FormatException("']' expected in expression.")
                    Dim strRef = Text.Substring(Pos + 1, intEnd - Pos - 1)
                    Pos = intEnd + 1
                    Dim strField = strRef.Substring(strRef.IndexOf("!"c) + 1)
                    If Row Is Nothing OrElse Not Row.Table.Columns.Contains(strField) Then Return ""
                    Return If(Row.IsNull(strField), "", Row(strField))
                ElseIf Char.IsDigit(c) OrElse c = "-"c Then
                    Dim intStart = Pos
                    Pos += 1
                    While Pos < Text.Length AndAlso (Char.IsDigit(Text(Pos)) OrElse Text(Pos) = "."c)
                        Pos += 1
                    End While
                    Dim strNum = Text.Substring(intStart, Pos - intStart)
                    If strNum.Contains(".") Then Return Decimal.Parse(strNum, Globalization.CultureInfo.InvariantCulture)
                    Return Integer.Parse(strNum)
                ElseIf Char.IsLetter(c) OrElse c = "_"c Then
                    Dim intStart = Pos
                    While Pos < Text.Length AndAlso (Char.IsLetterOrDigit(Text(Pos)) OrElse Text(Pos) = "_"c)
                        Pos += 1
                    End While
                    Dim strName = Text.Substring(intStart, Pos - intStart)
                    If Peek() <> "("c Then
                        If m_dicVariables.ContainsKey(strName) Then Return m_dicVariables(strName)
                        Throw New FormatException("Unknown variable '" & strName & "' in expression.")
                    End If
                    Pos += 1
                    Dim lstArgs As New List(Of Object)
                    If Peek() <> ")"c Then
                        Do
                            lstArgs.Add(ParseSum())
                            If Peek() <> ","c Then Exit Do
                            Pos += 1
                        Loop
                    End If
                    Expect(")"c)
                    Return CallFunction(strName, lstArgs)
                End If
                Throw New FormatException("Unexpected '" & c & "' in expression.")
            End Function

            Private Shared Function CallFunction(strName As String, lstArgs As List(Of Object)) As Object
                Dim fn As [Delegate] = Nothing
                If Not m_dicFunctions.TryGetValue(strName, fn) Then Throw New MissingMethodException("Unknown function '" & strName & "' in expression.")
                Dim prms = fn.GetType().GetMethod("Invoke").GetParameters()
                If prms.Length <> lstArgs.Count Then Throw New ArgumentException("Function '" & strName & "' takes " & prms.Length & " arguments.")
                Dim args(prms.Length - 1) As Object
                For i = 0 To prms.Length - 1
                    args(i) = If(prms(i).ParameterType Is GetType(Object), lstArgs(i), Convert.ChangeType(lstArgs(i), prms(i).ParameterType))
                Next
                Try
                    Return fn.DynamicInvoke(args)
                Catch ex As Reflection.TargetInvocationException
                    Throw ex.InnerException
                End Try
            End Function
        End Class
    End Class

End Namespace
