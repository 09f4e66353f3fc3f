Module dxfDatei
    ''' <summary>
    ''' Writes the group-code pairs of LiBo_Export as one ENTITIES section into Zielordner and the
    ''' file name with .mpr turned into .dxf. Zielordner must end with a separator. An existing
    ''' file is overwritten.
    ''' </summary>
    Public Sub dxf_erzeugen(ByVal Zielordner As String, ByVal Dateiname As String)
        Dim sw As IO.StreamWriter

        sw = New IO.StreamWriter(Zielordner & IO.Path.ChangeExtension(Dateiname, ".dxf"), False, System.Text.Encoding.Default)
        sw.WriteLine("  0")
        sw.WriteLine("SECTION")
        sw.WriteLine("  2")
        sw.WriteLine("ENTITIES")
        For z = 0 To Form1.LiBo_Export.Items.Count - 1
            sw.WriteLine(Form1.LiBo_Export.Items.Item(z))
        Next
        sw.WriteLine("  0")
        sw.WriteLine("ENDSEC")
        sw.WriteLine("  0")
        sw.WriteLine("EOF")
        sw.Close()
    End Sub
End Module
