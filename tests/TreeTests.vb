Imports System.IO
Imports System.Reflection
Imports fenreNor
Imports zalteTia

''' <summary>The folder tree's jobs, through the tree as the main window holds it.</summary>
Public Class TreeTests

    <Fact>
    Public Sub Ordner_BestehenderNameNimmtAufNeuerLegtAnNurLetzterAufgeklappt()
        ' Each test builds its own Hauptfenster inside Using, so the window is disposed even when
        ' an assertion fails.
        Using h As New Hauptfenster
            h.Hinzufuegen("A", False, "EP1000000")
            ' EP9999999 is unknown and gets no node, so folder B holds only EP0012345.
            h.Hinzufuegen("B", False, "EP0012345", "EP9999999")
            ' An existing folder name adds to that folder instead of making a second A, and
            ' publications keep the order in which they were added.
            h.Hinzufuegen("A", False, "US2005125503")
            Assert.Equal({"A", "B"}, h.Tree.tv.Nodes.Cast(Of TreeNode).Select(Function(n) n.Text))
            Assert.Equal({"EP1000000", "US2005125503"}, h.Knoten(0).Nodes.Cast(Of TreeNode).Select(Function(n) n.Text))
            Assert.Equal({"EP0012345"}, h.Knoten(1).Nodes.Cast(Of TreeNode).Select(Function(n) n.Text))
            ' Only the folder changed last is expanded: A got the last addition, so B stays
            ' closed.
            Assert.True(h.Knoten(0).IsExpanded)
            Assert.False(h.Knoten(1).IsExpanded)
        End Using
    End Sub

    <Fact>
    Public Sub Getter()
        Using h As New Hauptfenster
            ' Even with an empty tree, GetSelectedNode returns an object whose BatchInfo has no
            ' name.
            Assert.Null(h.Tree.GetSelectedNode.BatchInfo.BatchName)
            h.Hinzufuegen("A", False, "EP1000000", "US6000000")
            h.Hinzufuegen("B", False, "WO9900001")
            ' GetBatchPatent takes zero-based folder and publication indexes; an index out of
            ' range on either level returns Nothing instead of throwing.
            Dim Wo As Patent = h.Tree.GetBatchPatent(1, 0)
            Assert.Equal("WO9900001", Wo.Patentnummer)
            Assert.Null(h.Tree.GetBatchPatent(0, 2))
            Assert.Null(h.Tree.GetBatchPatent(2, 0))
            Assert.Equal(2, h.Tree.GetBatchesCount)
            Assert.Equal(2, h.Tree.GetBatchPatentsCount(0))
            Assert.Equal(0, h.Tree.GetBatchPatentsCount(2))
            Assert.Same(h.Knoten(1, 0), h.Tree.GetPatentNode(Wo))
            Assert.Equal("B", h.Tree.GetBatchInfo(Wo).BatchName)
            ' GetBatchInfo accepts a Patent, a Dokument or a folder index; a missing index gives
            ' an info object whose name is Nothing.
            Assert.Equal("B", h.Tree.GetBatchInfo(Wo(0)).BatchName)
            Assert.Equal("A", h.Tree.GetBatchInfo(0).BatchName)
            Assert.Null(h.Tree.GetBatchInfo(2).BatchName)
            Assert.Equal(h.Download, h.Tree.GetBatchInfo(1).DownloadBasicPath)
            ' GetBatchNode ignores surrounding spaces, so " B " finds B, and an unknown name gives
            ' Nothing.
            Assert.Same(h.Knoten(1), h.Tree.GetBatchNode(" B "))
            Assert.Null(h.Tree.GetBatchNode("C"))
            ' Waehlen takes a path of indexes: folder 0, publication 1, document 0 selects US
            ' 6000000A.
            h.Waehlen(0, 1, 0)
            Assert.Equal(Tree.NodeType.Dokument, h.Tree.GetSelectedNode.Typ)
            Assert.Equal("US 6000000A", h.Tree.GetSelectedNode.Dokument.GetDokNumberFormatiert())
        End Using
    End Sub

    <Fact>
    Public Sub Bildschluessel_FolgenDemDownloadUndBlinken()
        Using h As New Hauptfenster
            h.Hinzufuegen("A", False, "EP0012345")
            ' Before any download, the folder, publication and document nodes have the keys B000,
            ' P000 and D000.
            Assert.Equal({"B000", "P000", "D000", "D000"}, {h.Knoten(0).ImageKey, h.Knoten(0, 0).ImageKey, h.Knoten(0, 0, 0).ImageKey, h.Knoten(0, 0, 1).ImageKey})
            ' Page 5 of EP0012345 B1 is damaged at the stand-in, so the merge fails.
            h.Waehlen(0, 0, 1)
            h.Tree.cmPDFDownloadStart.PerformClick()
            Dim d As Patent.Dokument = h.Tree.GetSelectedNode.Dokument
            Assert.True(Warte(Function() d.Dateien(0).DownloadStatus = Patent.Dokument.Datei.EnumDownloadStatus.aborted_error))
            ' After the error, the document's key passes through D010 and then D020; waiting for
            ' both shows the two states in turn.
            Assert.True(Warte(Function() h.Knoten(0, 0, 1).ImageKey = "D010"))
            Assert.True(Warte(Function() h.Knoten(0, 0, 1).ImageKey = "D020"))
            ' The failed document's publication changes to P020, while its sibling A1 stays
            ' unchanged.
            Assert.Equal("P020", h.Knoten(0, 0).ImageKey)
            Assert.Equal("D000", h.Knoten(0, 0, 0).ImageKey)
        End Using
    End Sub

    <Fact>
    Public Sub Kontextmenue_FreigabenJeAuswahl()
        Using h As New Hauptfenster
            ' With nothing selected, copy, family, remove, stop and collapse are all disabled, and
            ' the family item has its generic text.
            h.Kontextmenue()
            Assert.False(h.Tree.cmCopy.Enabled)
            Assert.False(h.Tree.cmLoadFamily.Enabled)
            Assert.Equal("Add Inpadoc family", h.Tree.cmLoadFamily.Text)
            Assert.False(h.Tree.cmRemoveFolder.Enabled Or h.Tree.cmStopPDFDownload.Enabled Or h.Tree.cmCollapse.Enabled)
            h.Hinzufuegen("A", False, "EP1000000")
            h.Waehlen(0)
            h.Kontextmenue()
            Assert.True(h.Tree.cmCopySelectionIncluding.Enabled And h.Tree.cmLoadFamily.Enabled And h.Tree.cmRemoveFolder.Enabled)
            ' On a folder, the family item names the folder and the PDF download is disabled.
            Assert.Equal("Add Inpadoc family to folder 'A'", h.Tree.cmLoadFamily.Text)
            Assert.False(h.Tree.cmPDFDownloadStart.Enabled)
            h.Waehlen(0, 0, 0)
            h.Kontextmenue()
            ' On a document, copying with sub-items is off, while download and family are on, with
            ' the family item naming the publication.
            Assert.False(h.Tree.cmCopySelectionIncluding.Enabled)
            Assert.True(h.Tree.cmPDFDownloadStart.Enabled And h.Tree.cmLoadFamily.Enabled)
            Assert.Equal("Add Inpadoc family to EP1000000", h.Tree.cmLoadFamily.Text)
            h.Tree.cmLoadFamily.PerformClick()
            ' The click loads the family of the document's publication; once it is loaded, the
            ' family item is disabled on that publication.
            Assert.True(Warte(Function() h.Tree.GetSelectedNode.Dokument.Patent.FamilyDocumentStatus = Patent.enumFamilyDocumentStatus.Loaded))
            h.Waehlen(0, 0)
            h.Kontextmenue()
            Assert.False(h.Tree.cmLoadFamily.Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub Familie_ZuOrdnerNurFuerNichtGeladene_ZuPublikationUndDokument()
        Using h As New Hauptfenster
            ' Requests are logged so that the number of family requests can be counted; Finally
            ' switches Debugging off again so later tests are not logged.
            Dim Anfragen As List(Of String) = DebugMitschreiben()
            Try
                h.Hinzufuegen("A", True, "EP1000000")
                h.Hinzufuegen("A", False, "US6000000")
                h.Waehlen(0)
                ' Family for folder A: EP1000000 already had its family, so the log shows its
                ' family request only once, from the first load.
                h.Tree.cmLoadFamily.PerformClick()
                Dim Us As Patent = h.Tree.GetBatchPatent(0, 1)
                Assert.True(Warte(Function() Us.FamilyDocumentStatus = Patent.enumFamilyDocumentStatus.Loaded AndAlso h.Knoten(0, 1).Nodes.Count = 4))
                ' The US publication keeps its own document first, followed by its family members.
                Assert.Equal({"US 6000000A", "EP 1000000A1", "EP 1000000B1", "WO 9900001A1"}, h.Knoten(0, 1).Nodes.Cast(Of TreeNode).Select(Function(n) n.Text))
                ' Family members are drawn in blue.
                Assert.Equal(Color.Blue, h.Knoten(0, 1, 3).ForeColor)
                SyncLock Anfragen
                    Assert.Single(Anfragen.Where(Function(a) a.Contains("family/publication/epodoc/EP1000000")))
                End SyncLock

                h.Hinzufuegen("B", False, "WO9900001")
                h.Waehlen(1, 0)
                h.Tree.cmLoadFamily.PerformClick()
                ' Family from a single publication node also adds three members, for four nodes in
                ' all.
                Assert.True(Warte(Function() h.Knoten(1, 0).Nodes.Count = 4))
            Finally
                Debugging.Active = False
                Debugging.DebugCallbackSub = Nothing
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub Kopieren_AuswahlUndMitPublikationen()
        Using h As New Hauptfenster
            h.Hinzufuegen("A", False, "EP1000000", "US6000000")
            h.Waehlen(0, 0, 1)
            ' OnKeyDown is protected, so reflection calls it on the tree view with Ctrl+Insert,
            ' which copies the document's formatted number.
            GetType(Control).GetMethod("OnKeyDown", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(h.Tree.tv, {New KeyEventArgs(Keys.Control Or Keys.Insert)})
            Assert.Equal("EP 1000000B1", Clipboard.GetText())
            h.Waehlen(0, 1)
            ' Ctrl+C is this item's shortcut; the window system delivers it only from a real keyboard.
            h.Tree.cmCopySelection.PerformClick()
            ' A publication is copied as its plain number, without the space.
            Assert.Equal("US6000000", Clipboard.GetText())
            h.Kontextmenue()
            h.Tree.cmCopySelectionIncluding.PerformClick()
            ' Copying with sub-items gives the node and then each descendant on its own
            ' CRLF-separated line, indented by one tab per level.
            Assert.Equal("US6000000" & vbCrLf & vbTab & "US 6000000A", Clipboard.GetText())
            h.Waehlen(0)
            h.Kontextmenue()
            h.Tree.cmCopySelectionIncluding.PerformClick()
            Assert.Equal("A" & vbCrLf & vbTab & "EP1000000" & vbCrLf & vbTab & vbTab & "EP 1000000A1" & vbCrLf & vbTab & vbTab & "EP 1000000B1" &
                         vbCrLf & vbTab & "US6000000" & vbCrLf & vbTab & vbTab & "US 6000000A", Clipboard.GetText())
        End Using
    End Sub

    <Fact>
    Public Sub OrdnerEntfernen_AusgewaehltenEinenUndAlle_DateienBleiben()
        Using h As New Hauptfenster
            Dim Vorher As New List(Of String), Nachher As New List(Of String)
            ' Both events record folder names, so their order and match can be checked at the end.
            AddHandler h.Tree.BatchBeforeRemove, Sub(b) Vorher.Add(b.BatchName)
            AddHandler h.Tree.BatchRemoved, Sub(b) Nachher.Add(b.BatchName)
            h.Hinzufuegen("A", False, "EP1000000")
            h.Hinzufuegen("B", False, "US6000000")
            h.Hinzufuegen("C", False, "WO9900001")
            h.Waehlen(0, 0, 0)
            ' A real download makes a file exist, so the test can check that removing folders does
            ' not delete it.
            h.Tree.cmPDFDownloadStart.PerformClick()
            Dim Datei As String = Path.Combine(h.Download, "EP1000000A1.pdf")
            Assert.True(Warte(Function() File.Exists(Datei)))
            ' The submenu fills its items only when it is dropped down, so Liste opens the context
            ' menu, drops down Remove folder, closes it, and returns the new items each time.
            Dim Liste As Func(Of ToolStripItemCollection) = Function()
                                                                 h.Tree.cm.Show(h.Tree, Point.Empty)
                                                                 h.Tree.cmRemoveFolder.ShowDropDown()
                                                                 h.Tree.cm.Close()
                                                                 Return h.Tree.cmRemoveFolder.DropDownItems
                                                             End Function
            h.Waehlen(1, 0)
            ' Items: all folders, separator, the selected folder, separator, then one entry per
            ' folder; separators have empty text.
            Assert.Equal({"All folders", "", "Selected folder: B", "", "A", "B", "C"}, Liste().Cast(Of ToolStripItem).Select(Function(i) i.Text))
            Using Box As New MsgBoxHelfer
                Liste()(2).PerformClick()
            End Using
            Using Box As New MsgBoxHelfer(DialogResult.Cancel)
                ' Cancel declines the confirmation, so this click removes nothing.
                Liste()(3).PerformClick()
            End Using
            Assert.Equal({"A", "C"}, h.Tree.tv.Nodes.Cast(Of TreeNode).Select(Function(n) n.Text))
            Using Box As New MsgBoxHelfer
                Liste()(0).PerformClick()
            End Using
            Assert.Equal(0, h.Tree.GetBatchesCount)
            ' The events fire for B first, then for A and C from all folders, and Removed follows
            ' BeforeRemove in the same order.
            Assert.Equal({"B", "A", "C"}, Vorher)
            Assert.Equal(Vorher, Nachher)
            Assert.True(File.Exists(Datei))
        End Using
    End Sub

    <Fact>
    Public Sub Zuklappen_AufOrdnerUndPublikationsebene()
        Using h As New Hauptfenster
            h.Hinzufuegen("A", False, "EP1000000")
            h.Hinzufuegen("B", False, "US6000000")
            h.Tree.tv.ExpandAll()
            ' Collapsing to the publication level keeps folders open and closes publications;
            ' collapsing to the folder level closes the folders too.
            h.Tree.cmCollapseToPatentLevel.PerformClick()
            Assert.True(h.Knoten(0).IsExpanded And h.Knoten(1).IsExpanded)
            Assert.False(h.Knoten(0, 0).IsExpanded Or h.Knoten(1, 0).IsExpanded)
            h.Tree.cmCollapseToBatchLevel.PerformClick()
            Assert.False(h.Knoten(0).IsExpanded Or h.Knoten(1).IsExpanded)
        End Using
    End Sub

End Class
