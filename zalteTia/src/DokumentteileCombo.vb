''' <summary>
''' A user control that looks like a combo box but drops down a borderless form with one checkbox
''' per document part, and combines the checked boxes into one flag value. Setting DokTeile
''' normalizes the value, syncs the checkboxes, rewrites the combo's single item text and raises
''' ValueChanged. Opening the combo places the form below it, and a timer slides the panel in.
''' Deactivating the form closes it, and an empty selection is then turned into FullDocument.
''' Init_Controls runs once behind a flag and is called from both Load and the setter, so the
''' property can be set before the control has loaded.
''' </summary>
Public Class DokumentteileCombo

    ''' <summary>
    ''' Raised only when the normalized value differs from the stored one.
    ''' </summary>
    Public Event ValueChanged(ByVal sender As Object, ByVal Dokumentteile As fenreNor.Dokumentteile.e_Dokumentteile)
    'Die TeileCheckboxen werden in diese Struktur geschrieben
    Private Structure structTeileCheckboxen
        Dim Inhalt As fenreNor.Dokumentteile.e_Dokumentteile
        Dim cb As CheckBox
    End Structure
    ''' <summary>
    ''' One entry per document part, in GetByIndex order. Entry 0 gets the left column, and when the
    ''' user checks it, FullDocument wins during normalization.
    ''' </summary>
    Private gDokTeileCheckboxen(fenreNor.Dokumentteile.Count - 1) As structTeileCheckboxen
    Private gForm As System.Windows.Forms.Form

    Private gPanel As Panel
    Private gTimer As Timer
    Private gStartZeit As Date
    Private gDropDownPanelMaxHeight As Integer
    ''' <summary>
    ''' While True, CheckedChanged handlers return at once, so the setter's own checkbox writes do
    ''' not feed back into DokTeile.
    ''' </summary>
    Private gInhaltePause As Boolean
    Private gDokTeile As fenreNor.Dokumentteile.e_Dokumentteile

    Property DokTeile() As fenreNor.Dokumentteile.e_Dokumentteile
        Get
            Return gDokTeile
        End Get
        Set(ByVal Wert As fenreNor.Dokumentteile.e_Dokumentteile)
            ' The checkbox array must be filled before the loop below reads cb.
            Init_Controls()
            ' With priority True, FullDocument combined with any other part collapses to
            ' FullDocument alone.
            Wert = Normalisieren(Wert, True)
            If gDokTeile <> Wert Then
                gDokTeile = Wert
                gInhaltePause = True
                Dim c As Integer
                Dim h As Boolean
                For c = 0 To gDokTeileCheckboxen.Length - 1
                    'die CheckBox ist nur angehakt, wenn alle ihre Dokteile aktiviert sind
                    h = ((gDokTeileCheckboxen(c).Inhalt And gDokTeile) = gDokTeileCheckboxen(c).Inhalt)
                    If gDokTeileCheckboxen(c).cb.Checked <> h Then gDokTeileCheckboxen(c).cb.Checked = h
                Next
                ' The combo holds exactly one item, whose text is replaced to show the current
                ' selection.
                cbHaupt.Items(0) = fenreNor.Dokumentteile.GetString(gDokTeile)
                gInhaltePause = False
                RaiseEvent ValueChanged(Me, gDokTeile)
            End If
        End Set
    End Property

    Private Sub DokumentteileCombo_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Init_Controls()
        gTimer = New Timer
        gTimer.Interval = 10
        AddHandler gTimer.Tick, AddressOf TimerEventProcessor

    End Sub

    Dim BereichInitialised As Boolean


    Private Sub Init_Controls()
        If BereichInitialised Then
            Exit Sub
        Else

            ' Locks the control to the combo's height.
            Me.Height = cbHaupt.Height

            'Das sichtbare ComboBox-Item wird aufgefüllt
            cbHaupt.Items.Add("")
            ' One empty, selected item gives the combo a place to display the selection text.
            cbHaupt.SelectedIndex = 0

            'Form und Panel für den DropDown-Bereich werden erstellt
            Dim i As Integer
            Dim Spalte1Left As Integer = 5
            Dim Spalte2Left As Integer = 25
            Dim Spalte1Top As Integer = 5
            Dim RowHeight As Integer = 18
            ' Example: with 5 parts, 5*2 + 5*18 = 100 pixels.
            gDropDownPanelMaxHeight = Spalte1Top * 2 + fenreNor.Dokumentteile.Count * RowHeight
            gForm = New Form
            gForm.ControlBox = False
            gForm.FormBorderStyle = FormBorderStyle.None
            gForm.BackColor = Color.Bisque
            ' Form areas not covered by the panel become transparent, so only the sliding panel is
            ' seen.
            gForm.TransparencyKey = gForm.BackColor
            gForm.MaximizeBox = False
            gForm.MinimizeBox = False
            gForm.ShowInTaskbar = False
            gForm.StartPosition = FormStartPosition.Manual
            gForm.Height = gDropDownPanelMaxHeight
            gForm.Visible = False
            ' Sets the form width now that gForm exists; earlier resize events skipped it.
            cbHaupt_Resize(Nothing, Nothing)

            'Im Panel wird der Dropdownbereich definiert
            gPanel = New Panel
            gPanel.BackColor = Color.FromKnownColor(System.Drawing.KnownColor.Window)
            gPanel.Anchor = AnchorStyles.Left Or AnchorStyles.Right
            gPanel.Height = gDropDownPanelMaxHeight
            gPanel.Width = gForm.Width
            ' The panel starts fully above the form's top edge; the timer moves it down to 0.
            gPanel.Top = 0 - gDropDownPanelMaxHeight
            gPanel.Visible = False
            gPanel.BorderStyle = BorderStyle.FixedSingle
            gForm.Controls.Add(gPanel)
            ' Clicking elsewhere deactivates the form and closes the dropdown.
            AddHandler gForm.Deactivate, AddressOf gf_Deactivate
            ' The form sees Escape and Return before the focused checkbox does.
            gForm.KeyPreview = True
            AddHandler gForm.KeyDown, AddressOf gf_KeyDown

            Dim h As structTeileCheckboxen

            For i = 0 To fenreNor.Dokumentteile.Count - 1
                'Zuerst die Checkbox erstellen
                h = Nothing
                h.Inhalt = fenreNor.Dokumentteile.GetByIndex(i).Dokumentteil
                h.cb = New CheckBox()
                h.cb.Text = fenreNor.Dokumentteile.GetByIndex(i).Anzeigetext
                h.cb.Left = Spalte2Left
                If i = 0 Then h.cb.Left = Spalte1Left
                h.cb.Top = i * RowHeight + Spalte1Top
                h.cb.Height = 17
                h.cb.AutoSize = True
                h.cb.TextAlign = ContentAlignment.MiddleLeft
                gPanel.Controls.Add(h.cb)
                AddHandler h.cb.CheckedChanged, AddressOf cbInhalte_CheckedChange

                'Nun die Struktur in die Array schreiben
                gDokTeileCheckboxen(i) = h
            Next

            BereichInitialised = True

        End If
    End Sub

    Private Sub cbInhalte_CheckedChange(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim Teile As fenreNor.Dokumentteile.e_Dokumentteile
        Dim FullDocumentPriority As Boolean = False
        ' Checked before the pause test, but it only matters when the user checks entry 0 itself.
        If gDokTeileCheckboxen(0).cb.Equals(sender) And gDokTeileCheckboxen(0).cb.Checked Then
            FullDocumentPriority = True
        End If

        If gInhaltePause Then Exit Sub
        Teile = GetCheckedDokumentteile()
        ' Example: checking box 0 while others are set leaves only FullDocument. Checking another
        ' box while FullDocument is set removes the FullDocument bit.
        Teile = Normalisieren(Teile, FullDocumentPriority)
        DokTeile = Teile

    End Sub
    Private Function GetCheckedDokumentteile() As fenreNor.Dokumentteile.e_Dokumentteile
        Dim c As Integer
        Dim Teile As fenreNor.Dokumentteile.e_Dokumentteile
        For c = 0 To gDokTeileCheckboxen.Length - 1
            ' Teile starts at 0, so with no box checked the result is 0.
            If gDokTeileCheckboxen(c).cb.Checked Then Teile = Teile Or gDokTeileCheckboxen(c).Inhalt
        Next
        Return Teile
    End Function


    Private Function Normalisieren(ByVal DokTeile As fenreNor.Dokumentteile.e_Dokumentteile, ByVal FullDocumentPriority As Boolean) As fenreNor.Dokumentteile.e_Dokumentteile
        ' Changes the value only when FullDocument is set together with other bits.
        If (DokTeile And fenreNor.Dokumentteile.e_Dokumentteile.FullDocument) = fenreNor.Dokumentteile.e_Dokumentteile.FullDocument Then
            If DokTeile <> fenreNor.Dokumentteile.e_Dokumentteile.FullDocument Then
                If FullDocumentPriority Then
                    DokTeile = fenreNor.Dokumentteile.e_Dokumentteile.FullDocument
                Else
                    ' Xor clears FullDocument, which the outer test proved is set.
                    DokTeile = DokTeile Xor fenreNor.Dokumentteile.e_Dokumentteile.FullDocument
                End If
            End If
        End If
        Return DokTeile

    End Function
    Private Sub gf_Deactivate(ByVal sender As Object, ByVal e As System.EventArgs)
        DropDownClose()
    End Sub
    Private Sub gf_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        If e.KeyCode = Keys.Escape Or e.KeyCode = Keys.Return Then
            ' Moving focus back to the control deactivates the dropdown form, whose Deactivate
            ' handler then closes it.
            Me.Focus()
            Me.ActiveControl = Nothing
        End If
    End Sub

    Private Sub cbHaupt_DropDown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbHaupt.DropDown
        DropDownOpen()
    End Sub

    Private Sub DropDownOpen()
        ' Puts the form's top-left corner below the combo, in screen coordinates.
        gForm.Left = cbHaupt.PointToScreen(New Point(cbHaupt.Left, cbHaupt.Bottom)).X
        gForm.Top = cbHaupt.PointToScreen(New Point(cbHaupt.Left, cbHaupt.Bottom)).Y
        gForm.Show()
        gPanel.Visible = True
        gForm.ActiveControl = gDokTeileCheckboxen(0).cb
        gForm.Visible = True
        ' Start time for the slide animation measured in the timer handler.
        gStartZeit = Now()
        gTimer.Start()
    End Sub

    Private Sub TimerEventProcessor(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim AnimationStrecke As Integer = 250
        Dim Top As Integer = 0
        ' Floating division. Example: height 100, 125 ms elapsed gives 100/250*125 = 50, so Top is
        ' -50. At 250 ms or later Top reaches 0 or above.
        Top = 0 - CInt(gDropDownPanelMaxHeight / AnimationStrecke * (AnimationStrecke - Now.Subtract(gStartZeit).TotalMilliseconds))
        ' Past 250 ms the formula turns positive, so it is clamped to 0.
        Top = Math.Min(Top, 0)
        gPanel.Top = Top
        ' Stops the timer once the panel is fully shown.
        If Top >= 0 Then DirectCast(sender, Timer).Stop()
    End Sub


    Private Sub DropDownClose()
        ' The value never stays empty after the dropdown closes.
        If GetCheckedDokumentteile() = 0 Then DokTeile = fenreNor.Dokumentteile.e_Dokumentteile.FullDocument
        gTimer.Stop()
        ' Resets the panel so the next open slides in from hidden.
        gPanel.Top = 0 - gDropDownPanelMaxHeight
        gForm.Hide()
    End Sub

    Private Sub cbHaupt_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbHaupt.Resize
        ' gForm is Nothing until Init_Controls has run.
        If Not gForm Is Nothing Then gForm.Width = cbHaupt.Width
    End Sub

    Private Sub DokumentteileCombo_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.SizeChanged
        Me.Height = cbHaupt.Height
    End Sub


End Class
