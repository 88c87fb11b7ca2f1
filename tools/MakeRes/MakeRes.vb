' Writes a text file into a Win32 .res file as the resource with name id 101, the page's
' string resource that ReadStringResource reads. Usage: MakeRes <text file> <.res file>
Module MakeRes
    Sub Main(ByVal args As String())
        Using output As New BinaryWriter(File.Create(args(1)))
            ' A .res file starts with an empty entry.
            WriteEntry(output, 0, 0, New Byte() {})
            ' Type 10 is RT_RCDATA.
            WriteEntry(output, 10, 101, File.ReadAllBytes(args(0)))
        End Using
    End Sub

    Sub WriteEntry(ByVal output As BinaryWriter, ByVal type As UShort, ByVal name As UShort, ByVal data As Byte())
        output.Write(data.Length)
        ' Header size, then the type and the name, each as &HFFFF followed by its number.
        output.Write(32)
        output.Write(&HFFFFUS)
        output.Write(type)
        output.Write(&HFFFFUS)
        output.Write(name)
        ' Data version, memory flags, language, version and characteristics: all 0.
        output.Write(0)
        output.Write(0)
        output.Write(0)
        output.Write(0)
        output.Write(data)
        ' The data is padded to a multiple of 4 bytes.
        output.Write(New Byte((4 - data.Length Mod 4) Mod 4 - 1) {})
    End Sub
End Module
