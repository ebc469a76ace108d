''' <summary>
''' Sets a WebBrowser control's page zoom to 75% by sending the optical-zoom OLE command through
''' late binding on its underlying ActiveX object, and shows any failure in a message box.
''' </summary>
Friend Module modWebbrowser

    Friend Sub Zoomen75(ByVal wb As WebBrowser)
        Try
            Dim ax As Object = wb.ActiveXInstance
            ax.ExecWB(enWebbrowserExec.OLECMDID_OPTICAL_ZOOM, enWebbrowserExecOpt.OLECMDEXECOPT_DONTPROMPTUSER, 75, IntPtr.Zero)
        Catch ex As Exception
            MsgBox("Error:" & ex.Message)
        End Try
    End Sub


    Private Enum enWebbrowserExec
        OLECMDID_OPTICAL_ZOOM = 63
    End Enum

    Private Enum enWebbrowserExecOpt
        OLECMDEXECOPT_DODEFAULT = 0
        OLECMDEXECOPT_PROMPTUSER = 1
        OLECMDEXECOPT_DONTPROMPTUSER = 2
        OLECMDEXECOPT_SHOWHELP = 3
    End Enum


End Module
