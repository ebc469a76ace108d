Public Module AllgemeineFunktionen

    ''' <summary>
    ''' Switches read from the command line at startup.
    ''' </summary>
    Public Structure structStartupParameters
        Public DebugMode As Boolean
        Public WebserviceTestmode As Boolean
        Public WebserviceLocalmode As Boolean
    End Structure

    Public gStartupParameters As structStartupParameters

    Public ReadOnly gGreenishColor As Color = Color.FromArgb(0, 140, 60)

    ''' <summary>
    ''' The program's folder in the application-data folder, the one Uninstall removes.
    ''' </summary>
    Public Function AppDatenVerzeichnis() As String
        Return System.IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "belremex", "belremex ixvorix")
    End Function

End Module
