Imports fenreNor
Imports System.Threading
Imports System.Web
Imports System.Windows.Forms

Partial Public Class fDebug
    Inherits System.Windows.Forms.Form

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets Handles clauses bind to these fields. Assigning a new control to one of them
    ''' detaches the handlers from the old instance and attaches them to the new one. Friend makes
    ''' the controls reachable from anywhere in the assembly, not only from this form.
    ''' </summary>
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label

    ''' <summary>
    ''' Built once when the form is created, before the constructor body runs. If TEMP is not set,
    ''' GetEnvironmentVariable returns Nothing and &amp; treats it as an empty string, so the path
    ''' becomes "\fenreNor" under the root of the current drive. The variable name is matched
    ''' case-insensitively on Windows.
    ''' </summary>
    Private gTempPath As String = System.Environment.GetEnvironmentVariable("temp") & "\fenreNor"
    ''' <summary>
    ''' Stays Nothing until some code assigns it, so readers must handle Nothing.
    ''' </summary>
    Private gTempDatei As String

    ''' <summary>
    ''' One holder for each of the three download rows with suffixes 0, 1 and 2 (ID, pages, output
    ''' file, status, error, start and stop). Each stays Nothing until a document is assigned. They
    ''' are not registered in components.
    ''' </summary>
    Private gpdfd0 As fenreNor.PDF.PDF_Dokument
    Private gpdfd1 As fenreNor.PDF.PDF_Dokument
    Private gpdfd2 As fenreNor.PDF.PDF_Dokument

    ''' <summary>
    ''' Every WithEvents field above is Nothing until InitializeComponent has run. Code that touches
    ''' a control must come after this call, and so must any Handles-bound event.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' disposing is False when the call comes from the finalizer, and other managed objects
        ' must not be touched then. components stays Nothing when the form has no non-visual
        ' components registered, so the check prevents a NullReferenceException.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' Must run in both cases and after the components are released. The base Form disposes its
        ' child controls and its window handle, so skipping this call would leave them undisposed.
        MyBase.Dispose(disposing)
    End Sub

End Class
