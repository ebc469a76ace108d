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

End Module
