' Stand-in for SQL Server: TDS column types of result sets, and parameter values of RPC requests.
Imports System.IO

''' <summary>Sequential reader over a message payload (little-endian).</summary>
Public Class TdsBinReader
    Public ReadOnly Data As Byte()
    Public Pos As Integer

    Public Sub New(arr As Byte())
        Data = arr
    End Sub

    Public ReadOnly Property AtEnd As Boolean
        Get
            Return Pos >= Data.Length
        End Get
    End Property
    Public Function U8() As Byte
        Pos += 1
        Return Data(Pos - 1)
    End Function
    Public Function U16() As Integer
        Pos += 2
        Return BitConverter.ToUInt16(Data, Pos - 2)
    End Function
    Public Function I32() As Integer
        Pos += 4
        Return BitConverter.ToInt32(Data, Pos - 4)
    End Function
    Public Function U32() As UInteger
        Pos += 4
        Return BitConverter.ToUInt32(Data, Pos - 4)
    End Function
    Public Function U64() As ULong
        Pos += 8
        Return BitConverter.ToUInt64(Data, Pos - 8)
    End Function
    Public Function Take(n As Integer) As Byte()
        Dim arr(n - 1) As Byte
        Array.Copy(Data, Pos, arr, 0, n)
        Pos += n
        Return arr
    End Function
    Public Function UnicodeChars(n As Integer) As String
        Dim s = Encoding.Unicode.GetString(Data, Pos, n * 2)
        Pos += n * 2
        Return s
    End Function
    ''' <summary>Skips ALL_HEADERS at the start of a request.</summary>
    Public Sub SkipAllHeaders()
        Dim intTotal = BitConverter.ToInt32(Data, Pos)
        ' The header contents are skipped unread, so a transaction descriptor in them has no
        ' effect; SQL Server uses it to tie the request to a transaction.
        If intTotal >= 4 AndAlso intTotal <= Data.Length - Pos Then Pos += intTotal
    End Sub
End Class

''' <summary>A result column: its TDS type and how its values are written.</summary>
Public Class TdsColumn
    Public Shared ReadOnly Collation As Byte() = {&H9, &H4, &HD0, &H0, &H34}
    Private Shared ReadOnly m_datBase As New DateTime(1900, 1, 1)

    Public Name As String
    Public Type As Byte
    Public MaxLength As Integer
    Public Precision As Byte
    Public Scale As Byte
    Public Nullable As Boolean = True
    Public Identity As Boolean
    Public TableName As String = ""
    Public IsKey As Boolean

    Public Const INTN As Byte = &H26, BITN As Byte = &H68, FLTN As Byte = &H6D, DECIMALN As Byte = &H6A
    Public Const DATETIMN As Byte = &H6F, GUIDTYPE As Byte = &H24, NVARCHAR As Byte = &HE7, BIGVARBIN As Byte = &HA5

    ''' <summary>The column for a .NET type and size read from MariaDB.</summary>
    Public Shared Function ForType(strName As String, t As Type, intSize As Integer, intPrecision As Integer, intScale As Integer) As TdsColumn
        Dim c As New TdsColumn With {.Name = strName}
        If t Is GetType(Integer) OrElse t Is GetType(UShort) Then
            c.Type = INTN : c.MaxLength = 4
        ElseIf t Is GetType(Long) OrElse t Is GetType(UInteger) Then
            c.Type = INTN : c.MaxLength = 8
        ElseIf t Is GetType(Short) OrElse t Is GetType(SByte) Then
            c.Type = INTN : c.MaxLength = 2
        ElseIf t Is GetType(Byte) Then
            c.Type = INTN : c.MaxLength = 1
        ElseIf t Is GetType(Boolean) Then
            c.Type = BITN : c.MaxLength = 1
        ElseIf t Is GetType(Decimal) OrElse t Is GetType(ULong) Then
            c.Type = DECIMALN
            c.Precision = CByte(Math.Min(38, Math.Max(1, If(intPrecision > 0, intPrecision, 20))))
            c.Scale = CByte(Math.Min(c.Precision, Math.Max(0, intScale)))
            c.MaxLength = DecimalLength(c.Precision)
        ElseIf t Is GetType(Double) OrElse t Is GetType(Single) Then
            c.Type = FLTN : c.MaxLength = 8
        ElseIf t Is GetType(DateTime) Then
            ' Every date-time column is sent as DATETIME, so DATE and DATETIME2 columns, which SQL
            ' Server would send in their own types, lose range and precision.
            c.Type = DATETIMN : c.MaxLength = 8
        ElseIf t Is GetType(Guid) Then
            c.Type = GUIDTYPE : c.MaxLength = 16
        ElseIf t Is GetType(Byte()) Then
            c.Type = BIGVARBIN : c.MaxLength = If(intSize > 0 AndAlso intSize <= 8000, intSize, &HFFFF)
        Else
            c.Type = NVARCHAR : c.MaxLength = If(intSize > 0 AndAlso intSize <= 4000, intSize * 2, &HFFFF)
        End If
        Return c
    End Function

    Private Shared Function DecimalLength(p As Integer) As Integer
        Return If(p <= 9, 5, If(p <= 19, 9, If(p <= 28, 13, 17)))
    End Function

    Public Sub WriteMetadata(w As TdsWriter)
        w.U32(0)
        ' Always marked nullable: the client reads a column that is not as the fixed-length type,
        ' whose values carry no length byte.
        Dim intFlags = 1 Or If(Identity, &H10, 0) Or 8 ' updatable unknown
        w.U16(intFlags)
        w.B(Type)
        Select Case Type
            Case INTN, BITN, FLTN, DATETIMN, GUIDTYPE
                w.B(CByte(MaxLength))
            Case DECIMALN
                w.B(CByte(MaxLength)) : w.B(Precision) : w.B(Scale)
            Case NVARCHAR
                w.U16(MaxLength) : w.Bytes(Collation)
            Case BIGVARBIN
                w.U16(MaxLength)
        End Select
        w.BVarChar(Name)
    End Sub

    Public Sub WriteValue(w As TdsWriter, v As Object)
        Dim blnNull = v Is Nothing OrElse TypeOf v Is DBNull
        Select Case Type
            Case INTN
                If blnNull Then w.B(0) : Return
                Dim l = Convert.ToInt64(v)
                w.B(CByte(MaxLength))
                Select Case MaxLength
                    Case 1 : w.B(CByte(l And &HFF))
                    Case 2 : w.Bytes(BitConverter.GetBytes(CShort(l)))
                    Case 4 : w.Bytes(BitConverter.GetBytes(CInt(l)))
                    Case Else : w.Bytes(BitConverter.GetBytes(l))
                End Select
            Case BITN
                If blnNull Then w.B(0) : Return
                w.B(1) : w.B(CByte(If(Convert.ToBoolean(v), 1, 0)))
            Case FLTN
                If blnNull Then w.B(0) : Return
                w.B(8) : w.Bytes(BitConverter.GetBytes(Convert.ToDouble(v)))
            Case DATETIMN
                If blnNull Then w.B(0) : Return
                Dim d = Convert.ToDateTime(v)
                If d < New DateTime(1753, 1, 1) Then d = New DateTime(1753, 1, 1)
                Dim intDays = CInt(Math.Floor((d.Date - m_datBase).TotalDays))
                Dim lngTicks = CLng(Math.Round(d.TimeOfDay.TotalMilliseconds * 0.3))
                w.B(8) : w.Bytes(BitConverter.GetBytes(intDays)) : w.Bytes(BitConverter.GetBytes(CUInt(lngTicks)))
            Case GUIDTYPE
                If blnNull Then w.B(0) : Return
                Dim g = If(TypeOf v Is Guid, CType(v, Guid), New Guid(v.ToString()))
                w.B(16) : w.Bytes(g.ToByteArray())
            Case DECIMALN
                If blnNull Then w.B(0) : Return
                Dim dec = Decimal.Round(Convert.ToDecimal(v), Scale)
                Dim bi = System.Numerics.BigInteger.Parse(Decimal.Truncate(Math.Abs(dec) * CDec(Math.Pow(10, Scale))).ToString())
                Dim mag = bi.ToByteArray()
                Dim arr(MaxLength - 2) As Byte
                Array.Copy(mag, arr, Math.Min(mag.Length, arr.Length))
                w.B(CByte(MaxLength)) : w.B(CByte(If(dec < 0, 0, 1))) : w.Bytes(arr)
            Case BIGVARBIN
                Dim arr = If(blnNull, Nothing, CType(v, Byte()))
                WriteVarBytes(w, arr)
            Case Else
                Dim s As String = Nothing
                If Not blnNull Then
                    If TypeOf v Is DateTime Then
                        s = CDate(v).ToString("yyyy-MM-dd HH:mm:ss")
                    ElseIf TypeOf v Is TimeSpan Then
                        ' A time value is sent as nvarchar text with its fractional seconds
                        ' dropped, where SQL Server sends a TIME column.
                        s = CType(v, TimeSpan).ToString("hh\:mm\:ss")
                    Else
                        s = Convert.ToString(v, Globalization.CultureInfo.InvariantCulture)
                    End If
                End If
                WriteVarBytes(w, If(s Is Nothing, Nothing, Encoding.Unicode.GetBytes(s)))
        End Select
    End Sub

    ''' <summary>A variable-length value: two-byte length, or partly-length-prefixed chunks for MAX types.</summary>
    Private Sub WriteVarBytes(w As TdsWriter, arr As Byte())
        If MaxLength = &HFFFF Then
            If arr Is Nothing Then w.U64(&HFFFFFFFFFFFFFFFFUL) : Return
            w.U64(CULng(arr.Length))
            If arr.Length > 0 Then w.U32(arr.Length) : w.Bytes(arr)
            w.U32(0)
        Else
            If arr Is Nothing Then w.U16(&HFFFF) : Return
            w.U16(arr.Length) : w.Bytes(arr)
        End If
    End Sub
End Class

''' <summary>An RPC parameter as the client sent it.</summary>
Public Class TdsParameter
    Public Name As String
    Public Value As Object
    Public IsOutput As Boolean

    Private Shared ReadOnly m_datBase As New DateTime(1900, 1, 1)

    ''' <summary>Reads the parameter's metadata and value from an RPC request.</summary>
    Public Shared Function Read(r As TdsBinReader) As TdsParameter
        Dim p As New TdsParameter With {.Name = r.UnicodeChars(r.U8())}
        ' Of the status flags only by-reference output is kept; the default-value flag, which SQL
        ' Server honors, is ignored.
        p.IsOutput = (r.U8() And 1) = 1
        Dim bytType = r.U8()
        Select Case bytType
            Case &H26, &H68, &H6D, &H6E, &H6F, &H24 ' INTN BITN FLTN MONEYN DATETIMN GUID
                r.U8()
                Dim n = r.U8()
                If n = 0 Then p.Value = DBNull.Value : Return p
                Dim arr = r.Take(n)
                Select Case bytType
                    Case &H26
                        p.Value = If(n = 1, CLng(arr(0)), If(n = 2, CLng(BitConverter.ToInt16(arr, 0)), If(n = 4, CLng(BitConverter.ToInt32(arr, 0)), BitConverter.ToInt64(arr, 0))))
                    Case &H68 : p.Value = arr(0) <> 0
                    Case &H6D : p.Value = If(n = 4, CDbl(BitConverter.ToSingle(arr, 0)), BitConverter.ToDouble(arr, 0))
                    Case &H6E
                        p.Value = If(n = 4, CDec(BitConverter.ToInt32(arr, 0)) / 10000D, CDec((CLng(BitConverter.ToInt32(arr, 0)) << 32) Or BitConverter.ToUInt32(arr, 4)) / 10000D)
                    Case &H6F
                        If n = 4 Then
                            p.Value = m_datBase.AddDays(BitConverter.ToUInt16(arr, 0)).AddMinutes(BitConverter.ToUInt16(arr, 2))
                        Else
                            p.Value = m_datBase.AddDays(BitConverter.ToInt32(arr, 0)).AddMilliseconds(Math.Round(BitConverter.ToUInt32(arr, 4) / 0.3))
                        End If
                    Case Else : p.Value = New Guid(arr)
                End Select
            Case &H6A, &H6C ' DECIMALN NUMERICN
                r.U8() : r.U8()
                Dim bytScale = r.U8()
                Dim n = r.U8()
                If n = 0 Then p.Value = DBNull.Value : Return p
                Dim blnPositive = r.U8() = 1
                Dim mag = r.Take(n - 1)
                Dim bi As New System.Numerics.BigInteger(mag.Concat({CByte(0)}).ToArray())
                Dim dec = CDec(bi.ToString()) / CDec(Math.Pow(10, bytScale))
                p.Value = If(blnPositive, dec, -dec)
            Case &H28 ' DATE
                Dim n = r.U8()
                If n = 0 Then p.Value = DBNull.Value : Return p
                p.Value = New DateTime(1, 1, 1).AddDays(ReadUInt(r.Take(3)))
            ' For DATETIMEOFFSET the two offset bytes are read but dropped, so the value is the
            ' stored UTC time with no offset, while SQL Server keeps the offset.
            Case &H2A, &H29, &H2B ' DATETIME2 TIME DATETIMEOFFSET
                Dim bytScale = r.U8()
                Dim n = r.U8()
                If n = 0 Then p.Value = DBNull.Value : Return p
                Dim arr = r.Take(n)
                Dim intTimeLen = If(bytScale <= 2, 3, If(bytScale <= 4, 4, 5))
                Dim tsTime = TimeSpan.FromTicks(CLng(ReadUInt(arr.Take(intTimeLen).ToArray()) * Math.Pow(10, 7 - bytScale)))
                If bytType = &H29 Then
                    p.Value = tsTime
                Else
                    p.Value = New DateTime(1, 1, 1).AddDays(ReadUInt(arr.Skip(intTimeLen).Take(3).ToArray())).Add(tsTime)
                End If
            Case &HE7, &HA7, &HAF, &HEF, &HA5, &HAD ' (N)VARCHAR (N)CHAR VARBINARY BINARY
                Dim intMax = r.U16()
                Dim blnText = bytType <> &HA5 AndAlso bytType <> &HAD
                ' The five collation bytes are skipped, and VARCHAR and CHAR text is always
                ' decoded with code page 1252, whereas SQL Server decodes by the collation's code
                ' page.
                If blnText Then r.Take(5)
                Dim arr As Byte()
                If intMax = &HFFFF Then
                    Dim total = r.U64()
                    If total = &HFFFFFFFFFFFFFFFFUL Then p.Value = DBNull.Value : Return p
                    Dim ms As New MemoryStream()
                    Do
                        Dim c = CInt(r.U32())
                        If c = 0 Then Exit Do
                        ms.Write(r.Data, r.Pos, c) : r.Pos += c
                    Loop
                    arr = ms.ToArray()
                Else
                    Dim n = r.U16()
                    If n = &HFFFF Then p.Value = DBNull.Value : Return p
                    arr = r.Take(n)
                End If
                If Not blnText Then
                    p.Value = arr
                ElseIf bytType = &HE7 OrElse bytType = &HEF Then
                    p.Value = Encoding.Unicode.GetString(arr)
                Else
                    p.Value = Encoding.GetEncoding(1252).GetString(arr)
                End If
            Case &H63, &H23, &H22 ' NTEXT TEXT IMAGE
                r.U32()
                If bytType <> &H22 Then r.Take(5)
                Dim n = r.U8()
                If n = 0 Then p.Value = DBNull.Value : Return p
                r.Take(n) : r.Take(8)
                Dim intLen = CInt(r.U32())
                Dim arr = r.Take(intLen)
                p.Value = If(bytType = &H63, Encoding.Unicode.GetString(arr), If(bytType = &H23, CObj(Encoding.GetEncoding(1252).GetString(arr)), arr))
            Case Else
                ' Types such as XML, SQL_VARIANT, user-defined types and table-valued parameters
                ' land here, and the whole request fails with error 8016, though SQL Server
                ' accepts them.
                Throw New NotSupportedException("Parameter type 0x" & bytType.ToString("X2") & " is not supported.")
        End Select
        Return p
    End Function

    Private Shared Function ReadUInt(arr As Byte()) As Long
        Dim l As Long = 0
        For i = arr.Length - 1 To 0 Step -1
            l = (l << 8) Or arr(i)
        Next
        Return l
    End Function
End Class
