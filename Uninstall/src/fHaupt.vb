' Removes an installed application's desktop shortcut, its Start-menu folder and its folder under
' the user's roaming application data. On load the form copies its own executable into the temp
' directory, starts that copy with the same arguments and closes itself, unless it is already
' running from there. The continue button checks which of the three targets exist, deletes each
' one in its own Try block, reports every failure in a separate message box, and confirms success
' only when none failed. The path helpers build each target from a special folder plus one of the
' constants.
Imports System.IO
Public Class fHaupt

#Region "Constants"
    'const
    Private Const csAppDirBelremex As String = "belremex"
    Private Const csAppDirZalteTia As String = "belremex ixvorix"
    Private Const csAppDesktopLinkFilename As String = "belremex ixvorix.lnk"
    Private Const csZalteTiaApplicationFile As String = "zaltetia.exe"
    Private Const csStartMenuDirZalteTia As String = "belremex ixvorix"

#End Region

#Region "Declarations - General"
    'simple variables
    Private gDebugMode As Boolean
#End Region

#Region "General"
    Private Sub fHaupt_Load( _
                ByVal sender As System.Object, _
                ByVal e As System.EventArgs _
                ) Handles MyBase.Load

        Me.Text = Application.ProductName

        Dim lCommandLine As String = ""
        Dim lCmdCounter As Integer

        If My.Application.CommandLineArgs.Count > 0 Then
            ' IndexOf matches a whole argument exactly and case-sensitively, so "testmode=true"
            ' sets the flag but "TestMode=true" or "testmode=true2" do not.
            If My.Application.CommandLineArgs.IndexOf("testmode=true") >= 0 Then
                gDebugMode = True
            End If

            ' Joins the arguments with single spaces for the relaunched copy; quoting is not
            ' restored, so the two arguments "a b" and "c" arrive as the three arguments "a", "b"
            ' and "c".
            For lCmdCounter = 0 To My.Application.CommandLineArgs.Count - 1
                If lCmdCounter > 0 Then
                    lCommandLine &= " "
                End If
                lCommandLine &= My.Application.CommandLineArgs(lCmdCounter)
            Next
        End If

        'restart myself from temp dir
        If GetRunningUninstallApplicationPathName() <> GetTempDir() & GetRunningUninstallApplicationName() Then
            ' The relaunch is skipped only when the full executable path equals the temp path plus
            ' the file name, which is exactly the path the copy below is started from, so the temp
            ' copy does not relaunch again.
            Try
                FileCopy(GetRunningUninstallApplicationPathName(), GetTempDir() & GetRunningUninstallApplicationName)
                Process.Start(GetTempDir() & GetRunningUninstallApplicationName, lCommandLine)
            Catch ex As Exception
                MsgBox("Error:" & vbNewLine & ex.Message, MsgBoxStyle.Exclamation Or MsgBoxStyle.OkOnly, Application.ProductName)
            End Try
            ' Runs even when copying or starting failed, so the form is only ever shown to the
            ' user by the copy running from the temp directory.
            Me.Close()
        End If
    End Sub
#End Region

#Region "Path and File Handling"
    Private Function GetAppDirBelremex() As String
        GetAppDirBelremex = System.Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\" & csAppDirBelremex
    End Function

    Private Function GetAppDirZalteTia() As String
        GetAppDirZalteTia = GetAppDirBelremex() & "\" & csAppDirZalteTia
    End Function

    Private Function GetDesktopLinkFile() As String
        GetDesktopLinkFile = System.Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory) & "\" & csAppDesktopLinkFilename
    End Function

    Private Function GetStartmenuDirZalteTia() As String
        GetStartmenuDirZalteTia = System.Environment.GetFolderPath(Environment.SpecialFolder.Programs) & "\" & csStartMenuDirZalteTia
    End Function
    Private Function GetTempDir() As String
        ' GetTempPath returns the path with a trailing separator, which lets callers append a file
        ' name without adding a backslash.
        GetTempDir = System.IO.Path.GetTempPath
    End Function

    Private Function GetRunningUninstallApplicationPath() As String
        GetRunningUninstallApplicationPath = My.Application.Info.DirectoryPath
    End Function

    Private Function GetRunningUninstallApplicationPathName() As String
        ' Full path of the running executable file, used as the copy source and for the relaunch
        ' check.
        Return System.Reflection.Assembly.GetExecutingAssembly.Location
    End Function

    Private Function GetRunningUninstallApplicationName() As String
        GetRunningUninstallApplicationName = System.IO.Path.GetFileName(GetRunningUninstallApplicationPathName)
    End Function
#End Region

#Region "Forms"
    Private Sub bnCancel_Click( _
            ByVal sender As System.Object, _
            ByVal e As System.EventArgs _
            ) Handles bnCancel.Click
        Me.Close()
    End Sub

    Private Sub bnContinue_Click( _
            ByVal sender As System.Object, _
            ByVal e As System.EventArgs _
            ) Handles bnContinue.Click
        Dim lAppDirZalteTia As String
        Dim lAppDesktopLinkFile As String
        Dim lStartmenuDirZalteTia As String
        Dim lAbortFlag As Boolean

        ' Only the "belremex ixvorix" subfolder is deleted. The parent "belremex" folder stays.
        lAppDirZalteTia = GetAppDirZalteTia()
        ' An empty string marks a missing target so its delete step below is skipped instead of
        ' throwing.
        If Not Directory.Exists(lAppDirZalteTia) Then lAppDirZalteTia = ""

        lAppDesktopLinkFile = GetDesktopLinkFile()
        If Not File.Exists(lAppDesktopLinkFile) Then lAppDesktopLinkFile = ""

        lStartmenuDirZalteTia = GetStartmenuDirZalteTia()
        If Not Directory.Exists(lStartmenuDirZalteTia) Then lStartmenuDirZalteTia = ""

        ' Each deletion has its own Try, so one failure does not stop the later deletions;
        ' lAbortFlag only collects whether any of them failed.
        Try
            If lAppDesktopLinkFile <> "" Then
                File.Delete(lAppDesktopLinkFile)
            End If
        Catch ex As Exception
            lAbortFlag = True
            MsgBox("Error:" & vbNewLine & ex.Message, MsgBoxStyle.Exclamation Or MsgBoxStyle.OkOnly, Application.ProductName)
        End Try


        Try
            If lStartmenuDirZalteTia <> "" Then
                ' The recursive flag removes the folder together with its shortcuts; without it a
                ' non-empty folder would throw.
                Directory.Delete(lStartmenuDirZalteTia, True)
            End If
        Catch ex As Exception
            lAbortFlag = True
            MsgBox("Error:" & vbNewLine & ex.Message, MsgBoxStyle.Exclamation Or MsgBoxStyle.OkOnly, Application.ProductName)
        End Try

        Try
            If lAppDirZalteTia <> "" Then
                Directory.Delete(lAppDirZalteTia, True)
            End If
        Catch ex As Exception
            lAbortFlag = True
            MsgBox("Error:" & vbNewLine & ex.Message, MsgBoxStyle.Exclamation Or MsgBoxStyle.OkOnly, Application.ProductName)
        End Try

        ' Shown only when nothing failed to delete.
        If lAbortFlag = False Then MsgBox("'belremex ixvorix' has been successfully removed.", MsgBoxStyle.Information Or MsgBoxStyle.OkOnly, Application.ProductName)

        ' The form closes whether or not every deletion succeeded.
        Me.Close()
    End Sub
#End Region

End Class
