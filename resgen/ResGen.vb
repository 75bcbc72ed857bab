' Build step of App.vbproj: writes the page's string resource (args(0)) into the .res file
' args(1) as resource 101 of type 0xEBB, the text at offset 25706 where the page reads it.
Module ResGen
    Sub Main(args As String())
        Dim text As Byte() = IO.File.ReadAllBytes(args(0))
        Dim data(25706 + text.Length - 1) As Byte
        text.CopyTo(data, 25706)
        Using w As New IO.BinaryWriter(IO.File.Create(args(1)))
            Entry(w, {}, 0, 0)
            Entry(w, data, &HEBB, 101)
        End Using
    End Sub

    Sub Entry(w As IO.BinaryWriter, data As Byte(), type As Integer, name As Integer)
        w.Write(data.Length)
        w.Write(32)
        w.Write(&HFFFF Or type << 16)
        w.Write(&HFFFF Or name << 16)
        w.Write(New Byte(15) {})
        w.Write(data)
    End Sub
End Module
