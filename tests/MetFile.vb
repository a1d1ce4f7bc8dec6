''' <summary>
''' Writes the small .met files that the tests read: a tag is a type byte, a two-byte name length,
''' the name, then a two-byte length and text (type 2) or four bytes (type 3).
''' </summary>
Module MetFile
    Function TextTag(ByVal code As Byte, ByVal value As String) As Byte()
        Return Bytes(Sub(w)
                         w.Write(CByte(2)) : w.Write(CShort(1)) : w.Write(code)
                         w.Write(CShort(value.Length)) : w.Write(Text.Encoding.ASCII.GetBytes(value))
                     End Sub)
    End Function

    Function NumberTag(ByVal name As String, ByVal value As Integer) As Byte()
        Return Bytes(Sub(w)
                         w.Write(CByte(3)) : w.Write(CShort(name.Length)) : w.Write(Text.Encoding.ASCII.GetBytes(name)) : w.Write(value)
                     End Sub)
    End Function

    ''' <summary>
    ''' The newer format: &amp;HE0, date, ID, partial hashes (the i-th is 16 bytes of i), tags.
    ''' </summary>
    Function Mule(ByVal hashes As Integer, ByVal ParamArray tags()() As Byte) As Byte()
        Return Bytes(Sub(w)
                         w.Write(CByte(&HE0)) : w.Write(Text.Encoding.ASCII.GetBytes("DATE")) : w.Write(New Byte(15) {})
                         w.Write(CShort(hashes))
                         For i As Integer = 1 To hashes
                             w.Write(Enumerable.Repeat(CByte(i), 16).ToArray())
                         Next
                         WriteTags(w, tags)
                     End Sub)
    End Function

    ''' <summary>
    ''' The older format: &amp;HE0, one more byte, date, ID, tags.
    ''' </summary>
    Function Old(ByVal ParamArray tags()() As Byte) As Byte()
        Return Bytes(Sub(w)
                         w.Write(New Byte() {&HE0, 0}) : w.Write(Text.Encoding.ASCII.GetBytes("DATE")) : w.Write(New Byte(15) {})
                         WriteTags(w, tags)
                     End Sub)
    End Function

    ''' <summary>
    ''' A download in the test folder: its .met (newer format) and its partial data.
    ''' </summary>
    Sub Download(ByVal part As String, ByVal name As String, ByVal data As String)
        IO.File.WriteAllBytes(part & ".met", Mule(1, TextTag(1, name), NumberTag(Chr(2), 100), NumberTag(Chr(8), data.Length)))
        IO.File.WriteAllText(part, data)
    End Sub

    Private Sub WriteTags(ByVal w As IO.BinaryWriter, ByVal tags()() As Byte)
        w.Write(tags.Length)
        For Each tag As Byte() In tags
            w.Write(tag)
        Next
    End Sub

    Private Function Bytes(ByVal write As Action(Of IO.BinaryWriter)) As Byte()
        Dim stream As New IO.MemoryStream
        write(New IO.BinaryWriter(stream))
        Return stream.ToArray()
    End Function
End Module
