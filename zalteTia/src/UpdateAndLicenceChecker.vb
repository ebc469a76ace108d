' Checks a server for an update and, when asked, downloads it, reporting progress through events.
' Go picks the path: check actions start a CallHome whose callback CheckingFinished stores the
' result and maps it to a status, while DownloadOnly goes straight to DownloadUpdate. A finished
' check may chain into DownloadUpdate, whose callback DownloadFinished sets the final status.
' Every status change passes through SetUpdateStatus, and StopUpdating sets a flag that both
' callbacks test first.
Imports lorvitoLicencingAndUpdating

Public Class UpdateAndLicenceChecker
    Inherits System.ComponentModel.Component

#Region " Vom Komponenten-Designer generierter Code "

    <System.Diagnostics.DebuggerNonUserCode()>
    Public Sub New(ByVal container As System.ComponentModel.IContainer)
        ' Chains to the parameterless constructor so InitializeComponent runs before the component
        ' is added to the container.
        MyClass.New()
        If container IsNot Nothing Then
            container.Add(Me)
        End If
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Public Sub New()
        MyBase.New()

        'Dieser Aufruf ist für den Komponenten-Designer erforderlich.
        InitializeComponent()

    End Sub

    'Die Komponente überschreibt den Löschvorgang, um die Komponentendeklaration zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing Then
                If Not (components Is Nothing) Then
                    components.Dispose()
                End If
            End If
        Finally
            ' Base disposal sits in Finally so it still runs if disposing the inner container
            ' throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Wird vom Komponenten-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Komponenten-Designer erforderlich.
    'Sie kann mit dem Komponenten-Designer bearbeitet werden.
    'Die Bearbeitung mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        components = New System.ComponentModel.Container
    End Sub

#End Region

    Public Event CheckFinished(ByVal Sender As UpdateAndLicenceChecker, ByVal Fehler As Boolean)
    Public Event CheckStarted(ByVal Sender As UpdateAndLicenceChecker)
    Public Event UpdateStatusChanged(ByVal Sender As UpdateAndLicenceChecker, ByVal Status As enumUpdateStatus)

    Public Enum enumUpdateActions
        CheckOnly
        DownloadOnly
        CheckAndDownload
    End Enum
    Public Enum enumUpdateStatus
        NoAction
        Checking
        CheckFailed
        CheckStopped
        UpdateAvailable
        UpdateAvailableAndMandatory
        UpdateNotAvailable
        Downloading
        DownloadComplete
        DownloadFailed
    End Enum

    ''' <summary>
    ''' Kept so StopUpdating can cancel whichever request is running; each new check or download
    ''' replaces the previous object.
    ''' </summary>
    Dim gObjCallHome As CallHome, gObjDownload As Download
    Public ReadOnly Property UpdateStatus() As enumUpdateStatus
        Get
            Return gUpdateStatus
        End Get
    End Property
    Private Sub SetUpdateStatus(ByVal NeuStatus As enumUpdateStatus)
        Dim statuschanged As Boolean
        ' Only a real change raises the event, so setting Checking while already Checking stays
        ' silent.
        statuschanged = Not (gUpdateStatus = NeuStatus)
        gUpdateStatus = NeuStatus

        If statuschanged Then
            RaiseEvent UpdateStatusChanged(Me, gUpdateStatus)
        End If
    End Sub
    Private gUpdateActions As enumUpdateActions = enumUpdateActions.CheckOnly, gObjCallHomeOutput As structCallHomeOutput
    Private gStopped As Boolean = False
    Private gUpdateStatus As enumUpdateStatus = enumUpdateStatus.NoAction

    ' Liefert das Ergebnis des Callhome (u. a. ob ein Update vorhanden bzw. Pflicht ist).
    Public ReadOnly Property CallhomeResult() As structCallHomeOutput
        Get
            Return gObjCallHomeOutput
        End Get
    End Property

    Public Sub StopUpdating()
        ' Set before cancelling so callbacks that still arrive are ignored and the status stays
        ' CheckStopped.
        gStopped = True

        If Not gObjCallHome Is Nothing Then
            gObjCallHome.StopRequest()
        End If
        If Not gObjDownload Is Nothing Then
            gObjDownload.StopDownload()
        End If

        SetUpdateStatus(enumUpdateStatus.CheckStopped)
    End Sub

    Public Sub Go(ByVal UpdateActions As enumUpdateActions)
        gUpdateActions = UpdateActions

        If UpdateActions = enumUpdateActions.CheckOnly Or UpdateActions = enumUpdateActions.CheckAndDownload Then
            'Beim Callhome wird der Server kontaktiert, um nachzusehen, ob ein Update bereit steht.
            SetUpdateStatus(enumUpdateStatus.Checking)

            gObjCallHome = New CallHome
            ' The result comes back through CheckingFinished rather than as a return value.
            gObjCallHome.Request(AddressOf CheckingFinished)

            RaiseEvent CheckStarted(Me)
        ElseIf UpdateActions = enumUpdateActions.DownloadOnly Then
            ' bei DownloadOnly wird der Serverversuch des Callhomes ausgelassen
            DownloadUpdate()
        End If
    End Sub

    Private Sub CheckingFinished(ByVal outputdata As structCallHomeOutput, ByVal fehler As Boolean)
        ' A late result after StopUpdating is dropped: not stored, not mapped to a status and no
        ' CheckFinished event.
        If gStopped Then Exit Sub

        gObjCallHomeOutput = outputdata

        If fehler Then
            SetUpdateStatus(enumUpdateStatus.CheckFailed)
        Else
            If gObjCallHomeOutput.UpdateVorhanden Then
                ' A mandatory update is only reported here; no download starts, even with
                ' CheckAndDownload.
                If gObjCallHomeOutput.UpdatePflicht Then
                    SetUpdateStatus(enumUpdateStatus.UpdateAvailableAndMandatory)
                Else
                    SetUpdateStatus(enumUpdateStatus.UpdateAvailable)

                    If gUpdateActions = enumUpdateActions.CheckAndDownload Or gUpdateActions = enumUpdateActions.DownloadOnly Then
                        DownloadUpdate()
                    End If
                End If
            Else
                SetUpdateStatus(enumUpdateStatus.UpdateNotAvailable)
            End If
        End If

        ' Raised after any download has already started, so listeners may have seen Downloading
        ' first; fehler is passed on unchanged.
        RaiseEvent CheckFinished(Me, fehler)
    End Sub

    Private Sub DownloadUpdate()
        SetUpdateStatus(enumUpdateStatus.Downloading)
        ' With DownloadOnly no check precedes this, so the download is built from the callhome
        ' output stored by an earlier check on this instance.
        gObjDownload = New Download(gObjCallHomeOutput)
        gObjDownload.Go(AddressOf DownloadFinished)
    End Sub

    Private Sub DownloadFinished(ByVal erfolgreich As Boolean)
        ' Same stop guard as the check callback, so a cancelled download never overwrites
        ' CheckStopped.
        If gStopped Then Exit Sub

        If erfolgreich Then
            SetUpdateStatus(enumUpdateStatus.DownloadComplete)
        Else
            SetUpdateStatus(enumUpdateStatus.DownloadFailed)
        End If
    End Sub
End Class
