''' <summary>
''' Packs the markup slices of a generated page class into the Win32 resource (RCDATA named 101)
''' that ReadStringResource reads, as a .res file for the compiler's Win32Resource.
''' Usage: StringResource slices-file res-file. In the slices file, a line
''' "&lt;%--slice OFFSET SIZE--%&gt;" starts each slice; slices come in order and join with CR LF.
''' </summary>
Module Program

    Sub Main(args() As String)
        Dim data As New List(Of Byte)
        Dim header() As String = Nothing
        Dim text As New List(Of String)
        For Each line As String In File.ReadAllLines(args(0)).Concat({"<%--slice--%>"})
            If line.StartsWith("<%--slice") Then
                If header IsNot Nothing Then AddSlice(data, CInt(header(1)), CInt(header(2)), String.Join(vbCrLf, text))
                header = line.Substring(4, line.Length - 8).Split(" "c)
                text.Clear()
            Else
                text.Add(line)
            End If
        Next
        Using res As New BinaryWriter(File.Create(args(1)))
            WriteEntry(res, 0, 0, 0, {})
            WriteEntry(res, 10, 101, &H30, data.ToArray())
        End Using
    End Sub

    ''' <summary>
    ''' Pads the slice with spaces to its size before its first line break (at its end when it has
    ''' none), so that padding never falls inside a script string that a slice opens or closes.
    ''' </summary>
    Sub AddSlice(data As List(Of Byte), offset As Integer, size As Integer, text As String)
        Dim padding As Integer = size - Encoding.UTF8.GetByteCount(text)
        If data.Count <> offset OrElse padding < 0 Then
            Throw New InvalidDataException("The slice at " & offset & " does not fit: " & data.Count & " bytes before it, " & -padding & " over its size.")
        End If
        Dim cut As Integer = If(text.Contains(vbCrLf), text.IndexOf(vbCrLf), text.Length)
        data.AddRange(Encoding.UTF8.GetBytes(text.Substring(0, cut) & New String(" "c, padding) & text.Substring(cut)))
    End Sub

    ''' <summary>A 32-byte resource header with numeric type and name, then the data, DWORD-aligned.</summary>
    Sub WriteEntry(res As BinaryWriter, type As Integer, name As Integer, flags As Short, data() As Byte)
        res.Write(data.Length)
        res.Write(32)
        res.Write(&HFFFF Or (type << 16))
        res.Write(&HFFFF Or (name << 16))
        res.Write(0)
        res.Write(flags)
        res.Write(0S)
        res.Write(0L)
        res.Write(data)
        res.Write(New Byte((4 - data.Length Mod 4) Mod 4 - 1) {})
    End Sub

End Module
