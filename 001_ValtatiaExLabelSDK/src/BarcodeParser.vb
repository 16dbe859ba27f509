''' <summary>
''' GS1 application identifier fields for GS1-128 barcodes.
''' </summary>
Public Class BarcodeParser

    ''' <summary>
    ''' The field terminator (FNC1) after a variable-length field; the same character as the
    ''' EAN128_FIELD_TERMINATOR label variable.
    ''' </summary>
    Public Const FIELD_TERMINATOR As Char = "È"c

    ' Application identifiers whose data has a fixed length (by their first two digits).
    Private Shared ReadOnly m_arrFixedLengthAI As String() = {"00", "01", "02", "03", "04", "11", "12", "13", "14", "15", "16", "17", "18", "19", "20", "31", "32", "33", "34", "35", "36", "41"}

    ''' <summary>
    ''' AI followed by its data; variable-length data gets the field terminator, so another
    ''' field can follow. For example ("01", "09312345678907") gives "0109312345678907" and
    ''' ("10", "LOT1") gives "10LOT1È".
    ''' </summary>
    Public Shared Function GS1Field(strAICode As String, strValue As String) As String
        strAICode = strAICode.Trim()
        Dim strResult As String = strAICode & strValue
        If strAICode.Length < 2 OrElse Not m_arrFixedLengthAI.Contains(strAICode.Substring(0, 2)) Then
            strResult &= FIELD_TERMINATOR
        End If
        Return strResult
    End Function

End Class
