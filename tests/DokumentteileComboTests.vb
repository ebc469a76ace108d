Imports zalteTia
Imports Teil = fenreNor.Dokumentteile.e_Dokumentteile

''' <summary>
''' The tests put the combo on a shown Form and drive it through its DokTeile property and through
''' the check boxes of its drop-down selection form.
''' </summary>
Public Class DokumentteileComboTests

    <Fact>
    Public Sub DokTeile_VonAussenNormalisiertUndMeldetNurEchteAenderungen()
        Using f As New Form, c As New DokumentteileCombo
            f.Controls.Add(c)
            f.Show()
            Dim Meldungen As New List(Of Teil)
            AddHandler c.ValueChanged, Sub(s, d) Meldungen.Add(d)
            ' FullDocument Or Claims is reported as plain FullDocument. Setting FullDocument again
            ' raises no ValueChanged, because the value has not changed. So the Claims Or Abstract
            ' step gives the second and last report.
            c.DokTeile = Teil.FullDocument Or Teil.Claims
            c.DokTeile = Teil.FullDocument
            c.DokTeile = Teil.Claims Or Teil.Abstract
            Assert.Equal(New Teil() {Teil.FullDocument, Teil.Claims Or Teil.Abstract}, Meldungen.ToArray())
            ' The text follows the catalog order (Abstract before Claims), not the order in which
            ' the flags were combined.
            Assert.Equal("Abstract, Claims", c.cbHaupt.Items(0))
        End Using
    End Sub

    <Fact>
    Public Sub Ankreuzen_FullDocumentSchliesstTeileAusUndLeereWahlWirdFullDocument()
        Using f As New Form, c As New DokumentteileCombo
            f.Controls.Add(c)
            f.Show()
            c.DokTeile = Teil.Claims
            c.cbHaupt.DroppedDown = True
            Dim Auswahl As Form = Nothing
            Assert.True(Warte(Function()
                                  ' The drop-down choice opens as a separate visible form whose
                                  ' only control is a Panel holding the check boxes. The test
                                  ' finds it among the open forms by that shape.
                                  Auswahl = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(x) x.Visible AndAlso x.Controls.Count = 1 AndAlso TypeOf x.Controls(0) Is Panel)
                                  Return Auswahl IsNot Nothing
                              End Function))
            Dim Boxen As List(Of CheckBox) = Auswahl.Controls(0).Controls.Cast(Of CheckBox).ToList()
            Dim Box As Func(Of String, CheckBox) = Function(t) Boxen.First(Function(b) b.Text = t)

            ' Full document and the single parts exclude each other: checking one clears the
            ' other.
            Box("Full document").Checked = True
            Assert.Equal(Teil.FullDocument, c.DokTeile)
            Assert.False(Box("Claims").Checked)

            Box("Drawings").Checked = True
            Assert.Equal(Teil.Drawings, c.DokTeile)
            Assert.False(Box("Full document").Checked)

            ' Unchecking the last part leaves an empty choice. When the selection form closes,
            ' that empty choice turns into FullDocument.
            Box("Drawings").Checked = False
            ' Without a window manager here, the window system's deactivation is raised directly.
            GetType(Form).GetMethod("OnDeactivate", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(Auswahl, {EventArgs.Empty})
            Assert.True(Warte(Function() Not Auswahl.Visible, 5))
            Assert.Equal(Teil.FullDocument, c.DokTeile)
        End Using
    End Sub

End Class
