Imports System.IO
Imports System.Xml.Serialization

''' <summary>
''' The user's settings, kept as plain XML in the program's application-data folder.
''' </summary>
Public Class UserSettings

    Public Structure structUserSettings
        Public AutoUpdate As Boolean
        Public UseEPOCredentials As Boolean
        Public EPOConsumerKey As String
        Public EPOConsumerSecretKey As String
    End Structure

    Private Shared gSettings As structUserSettings
    Private Shared gGeladen As Boolean

    ''' <summary>
    ''' The current values, read from the file on first use; without a file, the defaults.
    ''' </summary>
    Public Shared ReadOnly Property Settings() As structUserSettings
        Get
            If Not gGeladen Then
                If File.Exists(Datei) Then
                    Using r As New StreamReader(Datei)
                        gSettings = CType(New XmlSerializer(GetType(structUserSettings)).Deserialize(r), structUserSettings)
                    End Using
                End If
                gGeladen = True
            End If
            Return gSettings
        End Get
    End Property

    Public Shared Sub SaveSettings(ByVal Settings As structUserSettings)
        Directory.CreateDirectory(Path.GetDirectoryName(Datei))
        Using w As New StreamWriter(Datei)
            Call New XmlSerializer(GetType(structUserSettings)).Serialize(w, Settings)
        End Using
        gSettings = Settings
        gGeladen = True
    End Sub

    Private Shared Function Datei() As String
        Return Path.Combine(AppDatenVerzeichnis(), "UserSettings.xml")
    End Function

End Class
