Namespace Global.Valtatia.Barcoding.Parsing

    ''' <summary>
    ''' Splits a GS1-128 (EAN128) barcode into its application identifiers: either the raw data
    ''' with a group separator (ASCII 29) after variable-length fields, or, with blnBracketed, the
    ''' human-readable form "(01)...(21)...".
    ''' </summary>
    Public Class EAN128
        ' Data length of the fixed-length AIs, by their first two digits (with the AI itself
        ' taking 2, 3 or 4 digits as the table below says).
        Private Shared ReadOnly m_dicFixedLength As New Dictionary(Of String, Integer) From {
            {"00", 18}, {"01", 14}, {"02", 14}, {"11", 6}, {"12", 6}, {"13", 6}, {"15", 6}, {"16", 6}, {"17", 6},
            {"20", 2}, {"31", 6}, {"32", 6}, {"33", 6}, {"34", 6}, {"35", 6}, {"36", 6}, {"41", 13}}
        Private Const GROUP_SEPARATOR As Char = ChrW(29)

        Private ReadOnly m_dicFields As New Dictionary(Of String, String)

        Public Sub New(strBarcode As String, blnBracketed As Boolean)
            If blnBracketed Then
                For Each m As Text.RegularExpressions.Match In Text.RegularExpressions.Regex.Matches(strBarcode, "\((\d{2,4})\)([^(]*)")
                    m_dicFields(m.Groups(1).Value) = m.Groups(2).Value
                Next
                Return
            End If
            ' A symbology identifier ]C1 in front of the data is not part of it.
            Dim strData As String = If(strBarcode.StartsWith("]C1"), strBarcode.Substring(3), strBarcode).Replace("È"c, GROUP_SEPARATOR)
            Dim intPos As Integer = 0
            While intPos + 2 <= strData.Length
                Dim strAI As String = AIAt(strData, intPos)
                intPos += strAI.Length
                Dim intFixed As Integer
                Dim strValue As String
                If m_dicFixedLength.TryGetValue(strAI.Substring(0, 2), intFixed) Then
                    strValue = strData.Substring(intPos, Math.Min(intFixed, strData.Length - intPos))
                    intPos += strValue.Length
                    If intPos < strData.Length AndAlso strData(intPos) = GROUP_SEPARATOR Then intPos += 1
                Else
                    Dim intEnd As Integer = strData.IndexOf(GROUP_SEPARATOR, intPos)
                    If intEnd < 0 Then intEnd = strData.Length
                    strValue = strData.Substring(intPos, intEnd - intPos)
                    intPos = intEnd + 1
                End If
                m_dicFields(strAI) = strValue
            End While
        End Sub

        ''' <summary>AIs starting 23, 31-36, 41, 70, 71 and 80-81 have more digits than two.</summary>
        Private Shared Function AIAt(strData As String, intPos As Integer) As String
            Dim strTwo As String = strData.Substring(intPos, 2)
            Dim intLength As Integer = 2
            Select Case strTwo
                Case "23", "24", "25", "40", "41", "42" : intLength = 3
                Case "31", "32", "33", "34", "35", "36", "70", "71", "72", "80", "81", "82" : intLength = 4
            End Select
            Return strData.Substring(intPos, Math.Min(intLength, strData.Length - intPos))
        End Function

        Public ReadOnly Property Fields As IDictionary(Of String, String)
            Get
                Return m_dicFields
            End Get
        End Property

        Public ReadOnly Property HasSerialNo As Boolean
            Get
                Return m_dicFields.ContainsKey("21")
            End Get
        End Property

        Public ReadOnly Property SerialNo As String
            Get
                Return If(HasSerialNo, m_dicFields("21"), "")
            End Get
        End Property
    End Class

End Namespace
