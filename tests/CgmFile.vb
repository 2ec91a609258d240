''' <summary>
''' Writes small binary CGM files (ISO/IEC 8632-3) for the tests: each element is a header word
''' (class &lt;&lt; 12 | id &lt;&lt; 5 | length; length 31 = long form, followed by partitions
''' each led by a word whose bit 15 says another follows), its data padded to an even length.
''' Parameters at the default precisions: VDC and integers 16 bit, colours 8 bit.
''' </summary>
Class CgmFile
    Private ReadOnly _b As New List(Of Byte)

    ''' <summary>Appends one element; parts gives partition sizes for a partitioned long form.</summary>
    Function El(ByVal cls As Integer, ByVal id As Integer, Optional ByVal data As Byte() = Nothing, Optional ByVal longForm As Boolean = False, Optional ByVal parts As Integer() = Nothing) As CgmFile
        If data Is Nothing Then data = New Byte() {}
        Dim h As Integer = (cls << 12) Or (id << 5)
        If data.Length < 31 AndAlso Not longForm AndAlso parts Is Nothing Then
            Word(h Or data.Length) : Pad(data)
            Return Me
        End If
        Word(h Or 31)
        If parts Is Nothing Then parts = {data.Length}
        Dim pos As Integer = 0
        For k As Integer = 0 To parts.Length - 1
            Dim chunk As Byte() = data.Skip(pos).Take(parts(k)).ToArray()
            pos += parts(k)
            Word(If(k < parts.Length - 1, &H8000, 0) Or chunk.Length) : Pad(chunk)
        Next
        Return Me
    End Function

    Private Sub Word(ByVal w As Integer)
        _b.Add(CByte(w >> 8)) : _b.Add(CByte(w And 255))
    End Sub

    Private Sub Pad(ByVal d As Byte())
        _b.AddRange(d)
        If d.Length Mod 2 = 1 Then _b.Add(0)
    End Sub

    ''' <summary>BEGIN METAFILE, METAFILE VERSION, BEGIN PICTURE, line and edge width absolute,
    ''' VDC EXTENT (16-bit) and BEGIN PICTURE BODY; direct sets COLOUR SELECTION MODE direct.</summary>
    Shared Function Picture(ByVal x1 As Integer, ByVal y1 As Integer, ByVal x2 As Integer, ByVal y2 As Integer, Optional ByVal direct As Boolean = False) As CgmFile
        Dim f As New CgmFile
        f.El(0, 1, S("test")).El(1, 1, I16(1)).El(0, 3, S("pic"))
        If direct Then f.El(2, 2, I16(1))
        Return f.El(2, 3, I16(0)).El(2, 5, I16(0)).El(2, 6, I16(x1, y1, x2, y2)).El(0, 4)
    End Function

    ''' <summary>END PICTURE and END METAFILE, then the file's bytes.</summary>
    Function Finish() As Byte()
        El(0, 5).El(0, 2)
        Return _b.ToArray()
    End Function

    Function Bytes() As Byte()
        Return _b.ToArray()
    End Function

    ''' <summary>A string parameter: count byte, ISO 8859-1 bytes.</summary>
    Shared Function S(ByVal t As String) As Byte()
        Return Cat(New Byte() {CByte(t.Length)}, Text.Encoding.GetEncoding(28591).GetBytes(t))
    End Function

    Shared Function I16(ParamArray v() As Integer) As Byte()
        Return v.SelectMany(Function(x) New Byte() {CByte((x >> 8) And 255), CByte(x And 255)}).ToArray()
    End Function

    Shared Function I32(ParamArray v() As Integer) As Byte()
        Return v.SelectMany(Function(x) New Byte() {CByte((x >> 24) And 255), CByte((x >> 16) And 255), CByte((x >> 8) And 255), CByte(x And 255)}).ToArray()
    End Function

    Shared Function U8(ParamArray v() As Integer) As Byte()
        Return v.Select(Function(x) CByte(x)).ToArray()
    End Function

    ''' <summary>IEEE 754 single, big-endian.</summary>
    Shared Function F32(ParamArray v() As Single) As Byte()
        Return v.SelectMany(Function(x) BitConverter.GetBytes(x).Reverse()).ToArray()
    End Function

    ''' <summary>Fixed-point 32-bit real: signed whole part, then the fraction in 1/65536.</summary>
    Shared Function Fixed32(ParamArray v() As Double) As Byte()
        Return v.SelectMany(Function(x) I16(CInt(Math.Floor(x)), CInt((x - Math.Floor(x)) * 65536))).ToArray()
    End Function

    Shared Function Cat(ParamArray parts()() As Byte) As Byte()
        Return parts.SelectMany(Function(p) p).ToArray()
    End Function
End Class
