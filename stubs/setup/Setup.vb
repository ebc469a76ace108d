' Stand-in for the program's setup, served by an update source: it records that it ran, in
' setup.log beside itself, and installs nothing.
Module Setup
    Sub Main(ByVal Args() As String)
        IO.File.AppendAllText(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "setup.log"), "ran " & Now.ToString("s") & " " & String.Join(" ", Args) & vbLf)
    End Sub
End Module
