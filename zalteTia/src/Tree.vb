' Shows batches of patents in a three-level tree of folder, patent and document nodes. AddBatch
' starts one lookup per patent, and DocumentInquiryCallback counts the results under a lock. Once
' every entry is Done, AddBatchResultsToTree builds the folder on the UI thread and raises
' BatchAdded. Each node's Tag holds a structNodeInfo, which the getters, the context-menu handlers
' and NodeImageSet read back. Timer_Tick flips gImageActiveState and redraws every icon so that
' error and loading states blink, and the constructor registers every image key NodeImageSet can
' produce. Paths that may run off the UI thread go through Invoke before touching tv.
Imports System.Windows.Forms

Public Class Tree

    ''' <summary>
    ''' Raised from tv_SelectionChanged after a select or a collapse, and with a default
    ''' structNodeInfo when the last folder has been removed.
    ''' </summary>
    Public Event SelectionChanged(ByVal NodeInfo As structNodeInfo)
    ''' <summary>
    ''' Raised only after every entry of the current batch is Done. Patents holds the whole array,
    ''' including entries that got no node. NewBatchCreated is True when a folder node was created
    ''' rather than reused.
    ''' </summary>
    Public Event BatchAdded(ByVal Patents() As structAddBatch, ByVal BatchInfos As structBatchInfo, ByVal NewBatchCreated As Boolean)
    Public Event BatchBeforeRemove(ByVal BatchInfos As structBatchInfo)
    Public Event BatchRemoved(ByVal BatchInfos As structBatchInfo)
    ''' <summary>
    ''' Raised from DocumentInquiryCallback before any Invoke, so it runs on whatever thread
    ''' delivered the callback.
    ''' </summary>
    Public Event BatchProgress(ByVal AnzNummernTotal As Integer, ByVal AnzNummernErledigt As Integer)
    Public Event PDFDownloadStart(ByVal document As fenreNor.Patent.Dokument)
    Public Event PDFDownloadStopAll()

    Public Enum NodeType
        Batch
        Patent
        Dokument
    End Enum

    ''' <summary>
    ''' One entry per number in a batch request. The caller fills the seed inquiries and options,
    ''' AddBatch fills Patent and IncludeFamily, and DocumentInquiryCallback sets Found and Done.
    ''' </summary>
    Public Structure structAddBatch
        Public SeedDocumentInquiry As String
        Public SeedFamilyInquiry As String
        Public AlternativMitAnmeldung As Boolean
        Public KindCode As String
        Friend Done As Boolean
        Public Found As Boolean
        Public Patent As fenreNor.Patent
        Public IncludeFamily As Boolean
        Public Laendercode As String    '--- Ländercode patenteigenes Land der Nummer
        Public WriteBack As String
    End Structure

    ''' <summary>
    ''' Holds the very array passed to AddBatch, since arrays are references, so Patent, Found and
    ''' Done written here are visible to the caller too. Only one batch is tracked at a time, and a
    ''' new AddBatch replaces it.
    ''' </summary>
    Private gAddBatchInfos() As structAddBatch
    ''' <summary>
    ''' Set by StopAddBatch and cleared by AddBatch. While True, DocumentInquiryCallback returns at
    ''' once, so a stopped batch never reaches AddBatchResultsToTree.
    ''' </summary>
    Private gStopAddBatch As Boolean

    Public Structure structBatchInfo
        Public BatchName As String
        Public DownloadBasicPath As String
        Public DownloadSubDirOption As DownloadDirectoryOptions.enumSubDirOptions
    End Structure
    ''' <summary>
    ''' Name and download settings of the batch in progress. AddBatchResultsToTree uses it to find
    ''' or create the folder node.
    ''' </summary>
    Private gBatchInfo As structBatchInfo

    ''' <summary>
    ''' Stored in every node's Tag. Typ tells which field is filled: Batch nodes use BatchInfo,
    ''' Patent nodes use Patent, and Dokument nodes use Dokument.
    ''' </summary>
    Public Structure structNodeInfo
        Public Typ As NodeType
        Public Patent As fenreNor.Patent
        Public Dokument As fenreNor.Patent.Dokument
        Public BatchInfo As structBatchInfo
    End Structure

#Region "Public function für Zugriff auf Knoteninfos"
    ''' <summary>
    ''' With no selection or no Tag, this returns a default structNodeInfo. Its Typ is then
    ''' NodeType.Batch, the enum's zero value, so Typ alone does not tell an empty result from a
    ''' folder.
    ''' </summary>
    Public Function GetSelectedNode() As structNodeInfo
        Dim lNodeInfo As New structNodeInfo

        If tv.SelectedNode Is Nothing Then Return lNodeInfo
        Dim lTag As Object = tv.SelectedNode.Tag
        If lTag Is Nothing Then Return lNodeInfo

        Return CType(lTag, structNodeInfo)
    End Function

    Public Function GetBatchesCount() As Integer
        ' Only folder nodes are ever added at the top level, so this is the number of folders.
        Return tv.Nodes.Count
    End Function

    Public Function GetBatchPatentsCount(ByVal BatchIndex As Integer) As Integer
        ' Indexes at or above the folder count yield 0 instead of raising.
        If BatchIndex >= tv.Nodes.Count Then Return 0

        Return tv.Nodes(BatchIndex).Nodes.Count
    End Function

    Public Function GetBatchPatent(ByVal BatchIndex As Integer, ByVal PatentIndex As Integer) As fenreNor.Patent
        If BatchIndex >= tv.Nodes.Count Then Return Nothing
        If PatentIndex >= tv.Nodes(BatchIndex).Nodes.Count Then Return Nothing

        ' Second-level nodes always carry a structNodeInfo whose Patent field is set, as built in
        ' AddBatchResultsToTree.
        Dim lNodeInfo As structNodeInfo = CType(tv.Nodes(BatchIndex).Nodes(PatentIndex).Tag, structNodeInfo)

        Return lNodeInfo.Patent
    End Function

#End Region

#Region "Batch hinzufügen"
    Public Sub AddBatch(ByVal Patents() As structAddBatch, ByVal IncludeFamily As Boolean, ByVal BatchInfos As structBatchInfo)
        ' Cleared first so that callbacks of this run are not discarded by a flag left over from
        ' an earlier StopAddBatch.
        gStopAddBatch = False
        tv.BeginUpdate()
        ' The tree stays disabled until AddBatchResultsToTree or StopAddBatch enables it again.
        ' With an empty Patents array no lookup starts and no callback follows from here.
        tv.Enabled = False
        ' BeginUpdate and EndUpdate only bracket the loop that starts lookups; the nodes
        ' themselves are added later from the callbacks.
        gBatchInfo = BatchInfos
        gAddBatchInfos = Patents

        For lIndex As Integer = 0 To gAddBatchInfos.Length - 1
            ' Each entry gets its own Patent object. DocumentInquiryCallback later finds the entry
            ' by comparing that object reference.
            gAddBatchInfos(lIndex).Patent = New fenreNor.Patent(gAddBatchInfos(lIndex).SeedDocumentInquiry)
            gAddBatchInfos(lIndex).IncludeFamily = IncludeFamily
            ' Starts the asynchronous document lookup. DocumentInquiryCallback may run on another
            ' thread, once per patent.
            gAddBatchInfos(lIndex).Patent.LadeDokumenteStart(IncludeFamily, gAddBatchInfos(lIndex).AlternativMitAnmeldung, gAddBatchInfos(lIndex).SeedFamilyInquiry, AddressOf DocumentInquiryCallback)
        Next
        tv.EndUpdate()
    End Sub

    Public Sub StopAddBatch()
        ' The flag is set before the lookups are stopped, so a callback that arrives during the
        ' stop calls already returns early.
        gStopAddBatch = True

        For lIndex As Integer = 0 To gAddBatchInfos.Length - 1
            gAddBatchInfos(lIndex).Patent.LadeDokumenteStop()
        Next

        ' Re-enables the tree through Tree_Enabling because StopAddBatch may be called off the UI
        ' thread. No nodes are added for the stopped batch.
        Tree_Enabling(True)
    End Sub

    Delegate Sub Tree_Enabling_Delegate(ByVal enabled As Boolean)
    ''' <summary>
    ''' Calls itself again on the UI thread through Invoke when needed. Invoke blocks until the
    ''' change is done.
    ''' </summary>
    Private Sub Tree_Enabling(ByVal enabled As Boolean)
        If tv.InvokeRequired Then
            Dim d As New Tree_Enabling_Delegate(AddressOf Tree_Enabling)
            Me.Invoke(d, New Object() {enabled})
        Else
            tv.Enabled = enabled
        End If
    End Sub


    Private Sub FamilyInquiryCallback(ByVal Patent As fenreNor.Patent, ByVal Fehler As fenreNor.OPSWebServices.OPS_Fehler)
        Dim lPatentNode As TreeNode = GetPatentNode(Patent)
        ' The folder may have been removed while the family was loading.
        If lPatentNode Is Nothing Then Return
        ' Only documents marked as Family are added under the patent node. Each add is marshalled
        ' to the UI thread by TreeAddDocumentNode.
        For lIndex2 As Integer = 0 To Patent.Dokumente.Count - 1
            If Patent.Dokumente(lIndex2).DocumentOf = fenreNor.Patent.Dokument.enumDocumentOf.Family Then
                TreeAddDocumentNode(Patent.Dokumente(lIndex2), lPatentNode)
            End If
        Next
        ' Refreshes the patent icon and turns the node blue once FamilyDocumentStatus reads
        ' Loaded.
        AktualisiereTreePatent(Patent)
    End Sub

    ''' <summary>
    ''' May run on a worker thread, once per patent. An entry counts as finished only for
    ''' OK or OPS_ERROR. Ambiguous and any other value leave Done unset, so the
    ''' batch stays open until a later callback marks that patent. Callbacks arriving after
    ''' StopAddBatch are ignored.
    ''' </summary>
    Private Sub DocumentInquiryCallback(ByVal Patent As fenreNor.Patent, ByVal Fehler As fenreNor.OPSWebServices.OPS_Fehler)
        If gStopAddBatch Then Return

        Dim lAnzNummernErledigt As Integer
        Dim lAddBatchInfoIndex As Integer
        ' Linear search by object identity, because the callback only passes the Patent instance
        ' created in AddBatch.
        For lAddBatchInfoIndex = 0 To gAddBatchInfos.Length - 1
            If gAddBatchInfos(lAddBatchInfoIndex).Patent Is Patent Then
                Exit For
            End If
        Next
        ' Marking and counting happen under one lock, so of callbacks on several threads only the
        ' one that marks the last entry sees every entry Done.
        Dim lAllDone As Boolean = True
        SyncLock gAddBatchInfos
            Select Case Fehler
                Case fenreNor.OPSWebServices.OPS_Fehler.Ambiguous
                Case fenreNor.OPSWebServices.OPS_Fehler.OPS_ERROR
                    ' Clearing the documents makes AddBatchResultsToTree skip this patent, since
                    ' it only adds patents that have documents.
                    gAddBatchInfos(lAddBatchInfoIndex).Patent.Dokumente.Clear()
                    gAddBatchInfos(lAddBatchInfoIndex).Found = False
                    gAddBatchInfos(lAddBatchInfoIndex).Done = True
                Case fenreNor.OPSWebServices.OPS_Fehler.OK
                    gAddBatchInfos(lAddBatchInfoIndex).Found = True
                    gAddBatchInfos(lAddBatchInfoIndex).Done = True
            End Select

            ' Example: with three entries of which two are Done, this yields BatchProgress(3, 2),
            ' lAllDone stays False and the method returns before building anything.
            For lIndex As Integer = 0 To gAddBatchInfos.Length - 1
                If gAddBatchInfos(lIndex).Done Then lAnzNummernErledigt += 1
                If Not gAddBatchInfos(lIndex).Done Then lAllDone = False
            Next
        End SyncLock
        RaiseEvent BatchProgress(gAddBatchInfos.Length, lAnzNummernErledigt)

        If Not lAllDone Then Return

        ' The tree is only touched on the UI thread. Me.Invoke blocks this worker until the whole
        ' folder is built.
        If tv.InvokeRequired Then
            Dim d As New AddBatchResultsToTreeDelegate(AddressOf AddBatchResultsToTree)
            Me.Invoke(d)
        Else
            AddBatchResultsToTree()
        End If
    End Sub

    Delegate Sub AddBatchResultsToTreeDelegate()
    ''' <summary>
    ''' Patents go into an existing folder node whose BatchName matches exactly, otherwise into a
    ''' new one. GetBatchNode(String) compares trimmed names, so names differing only in surrounding
    ''' blanks match there but get separate folders here.
    ''' </summary>
    Private Sub AddBatchResultsToTree()
        Dim lBatchNode As TreeNode = Nothing
        Dim lNodeInfo As structNodeInfo
        Dim lNoBatchExisted As Boolean = False
        For lIndex1 As Integer = 0 To tv.Nodes.Count - 1
            Dim lTagInfos As structNodeInfo = CType(tv.Nodes(lIndex1).Tag, structNodeInfo)
            ' Exact string comparison with the BatchName stored in each folder's Tag, with no
            ' trimming.
            If lTagInfos.BatchInfo.BatchName = gBatchInfo.BatchName Then
                lBatchNode = tv.Nodes(lIndex1)
                Exit For
            End If
        Next

        If lBatchNode Is Nothing Then
            ' A new folder is built detached from tv, so its children can be added before it
            ' becomes visible.
            lBatchNode = New TreeNode(gBatchInfo.BatchName)
            lNodeInfo = New structNodeInfo
            lNodeInfo.Typ = NodeType.Batch
            lNodeInfo.BatchInfo = gBatchInfo
            lBatchNode.Tag = lNodeInfo
            lNoBatchExisted = True
            NodeImageSet(lBatchNode)
        End If

        'Hinzufügen in die bestehende Struktur
        Dim elemPatent As fenreNor.Patent
        Dim elemNew As TreeNode
        For lAddBatchInfoIndex As Integer = 0 To gAddBatchInfos.Length - 1
            elemPatent = gAddBatchInfos(lAddBatchInfoIndex).Patent
            ' Patents with no documents, such as those cleared on OPS_ERROR, get no node. The full
            ' array is still passed to BatchAdded.
            If elemPatent.Dokumente.Count > 0 Then
                elemNew = lBatchNode.Nodes.Add(elemPatent.Patentnummer)
                lNodeInfo = New structNodeInfo
                lNodeInfo.Typ = NodeType.Patent
                lNodeInfo.Patent = elemPatent
                elemNew.Tag = lNodeInfo
                ' A patent whose family is already loaded is shown in the family color right away.
                If elemPatent.FamilyDocumentStatus = fenreNor.Patent.enumFamilyDocumentStatus.Loaded Then elemNew.ForeColor = clrFamilyMember

                For lIndex2 As Integer = 0 To elemPatent.Dokumente.Count - 1
                    TreeAddDocumentNode(elemPatent.Dokumente(lIndex2), elemNew)
                Next
                NodeImageSet(elemNew)
            End If
        Next

        '--- Erst in den Tree hängen, wenn alles erledigt ist
        If lNoBatchExisted Then
            tv.Nodes.Add(lBatchNode)
        End If

        ' Every other folder is collapsed recursively, so only the batch just added stays open.
        For lIndex1 As Integer = 0 To tv.Nodes.Count - 1
            If tv.Nodes(lIndex1) Is lBatchNode Then Continue For
            tv.Nodes(lIndex1).Collapse(True)
        Next

        lBatchNode.Expand()
        ' Re-enables the tree disabled in AddBatch. BatchAdded is then raised on the UI thread.
        tv.Enabled = True
        RaiseEvent BatchAdded(gAddBatchInfos, gBatchInfo, lNoBatchExisted)
    End Sub

#End Region


#Region "Node hinzufügen"

    Delegate Sub TreeAddDocumentNodeDelegate(ByVal Dokument As fenreNor.Patent.Dokument, ByVal PatentNode As TreeNode)
    ''' <summary>
    ''' Marshals to the UI thread when needed, since FamilyInquiryCallback can run on a worker
    ''' thread.
    ''' </summary>
    Private Sub TreeAddDocumentNode(ByVal Dokument As fenreNor.Patent.Dokument, ByVal PatentNode As TreeNode)
        If tv.InvokeRequired Then
            Dim d As New TreeAddDocumentNodeDelegate(AddressOf TreeAddDocumentNode_intern)
            Me.Invoke(d, New Object() {Dokument, PatentNode})
        Else
            TreeAddDocumentNode_intern(Dokument, PatentNode)
        End If
    End Sub

    Private Sub TreeAddDocumentNode_intern(ByVal Dokument As fenreNor.Patent.Dokument, ByVal PatentNode As TreeNode)

        Dim DocNumberFormatiert As String = Dokument.GetDokNumberFormatiert()
        ' The node text is the document number as formatted by the document itself.
        Dim elemNew As TreeNode = PatentNode.Nodes.Add(DocNumberFormatiert)
        Dim lNodeInfo As structNodeInfo = New structNodeInfo
        lNodeInfo.Typ = NodeType.Dokument
        lNodeInfo.Dokument = Dokument
        ' Family documents are colored with clrFamilyMember so they stand apart from the documents
        ' of the original lookup.
        If Dokument.DocumentOf = fenreNor.Patent.Dokument.enumDocumentOf.Family Then
            elemNew.ForeColor = clrFamilyMember
        End If
        elemNew.Tag = lNodeInfo

        ' The icon is set at once, so a new node never shows an empty image key.
        NodeImageSet(elemNew)
    End Sub
#End Region


#Region "Tree Click"
    Private Sub tv_AfterCollapse(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles tv.AfterCollapse
        ' e.Node is the collapsed node, which need not be the selected one, so listeners receive
        ' that node's info.
        tv_SelectionChanged(e)
    End Sub

    Private Sub tv_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles tv.AfterSelect
        tv_SelectionChanged(e)
    End Sub

    Private Sub tv_SelectionChanged(ByVal e As System.Windows.Forms.TreeViewEventArgs)
        ' RemoveFolders passes Nothing after the tree becomes empty. Listeners then get a default
        ' structNodeInfo.
        If e Is Nothing Then
            RaiseEvent SelectionChanged(Nothing)
            Exit Sub
        End If
        Dim SelectedNode As TreeNode = e.Node

        Dim lNodeInfo As structNodeInfo = CType(SelectedNode.Tag, structNodeInfo)

        RaiseEvent SelectionChanged(lNodeInfo)
    End Sub
#End Region

#Region "Callback für Informations-Objekte"
    ''' <summary>
    ''' Public entry for refreshing icons. Pass a document to refresh that node, or nothing to
    ''' refresh every node in the tree.
    ''' </summary>
    Public Sub AktualisiereTreeDokument(Optional ByVal Dokument As fenreNor.Patent.Dokument = Nothing)
        '--- Umdeklarieren des Botschafters
        If tv.InvokeRequired Then
            Dim d As New AktualisiereTreeDelegate(AddressOf AktualisiereTree_intern)
            Me.Invoke(d, New Object() {Dokument, Nothing})

        Else
            AktualisiereTree_intern(Dokument, Nothing)
        End If
    End Sub

    ''' <summary>
    ''' Refreshes one patent node's icon and color, marshalling to the UI thread when needed.
    ''' </summary>
    Private Sub AktualisiereTreePatent(ByVal Patent As fenreNor.Patent)
        '--- Umdeklarieren des Botschafters
        If tv.InvokeRequired Then
            Dim d As New AktualisiereTreeDelegate(AddressOf AktualisiereTree_intern)
            Me.Invoke(d, New Object() {Nothing, Patent})
        Else
            AktualisiereTree_intern(Nothing, Patent)
        End If
    End Sub

    Delegate Sub AktualisiereTreeDelegate(ByVal Dokument As fenreNor.Patent.Dokument, ByVal patent As fenreNor.Patent)
    ''' <summary>
    ''' Three modes. With both arguments Nothing, every patent and document node is refreshed, along
    ''' with each folder holding any of them. With a Patent or a Dokument, the first match is
    ''' refreshed and the Exit Sub calls skip the folder refresh at the end, so only that one node's
    ''' icon changes.
    ''' </summary>
    Private Sub AktualisiereTree_intern(ByVal Dokument As fenreNor.Patent.Dokument, ByVal Patent As fenreNor.Patent)
        Dim gefunden As Boolean
        For lIndex1 As Integer = 0 To tv.Nodes.Count - 1
            gefunden = False
            Dim BatchNode As TreeNode = tv.Nodes(lIndex1)
            For lIndex2 As Integer = 0 To tv.Nodes(lIndex1).Nodes.Count - 1
                Dim PatentNode As TreeNode = tv.Nodes(lIndex1).Nodes(lIndex2)
                Dim TagInfo As structNodeInfo = CType(PatentNode.Tag, structNodeInfo)
                Dim elemPatent As fenreNor.Patent = TagInfo.Patent
                ' A patent node matches when both arguments are Nothing or when its Patent is the
                ' very object passed.
                If (Patent Is Nothing And Dokument Is Nothing) Or elemPatent Is Patent Then
                    NodeImageSet(PatentNode)
                    gefunden = True
                    ' Only Loaded changes the color. The other states leave ForeColor as it was,
                    ' and nothing here resets it.
                    Select Case elemPatent.FamilyDocumentStatus
                        Case fenreNor.Patent.enumFamilyDocumentStatus.NotLoadedNotLoading
                        Case fenreNor.Patent.enumFamilyDocumentStatus.Loading
                        Case fenreNor.Patent.enumFamilyDocumentStatus.Loaded
                            PatentNode.ForeColor = clrFamilyMember
                    End Select
                    '--- Wenn schon das richtige Patent gefunden wurde, das richtige Dokument kann nicht noch einmal vorkommen
                    If Not Patent Is Nothing Then Exit Sub
                End If
                ' Documents are searched only when no Patent is given, which covers both the
                ' refresh-all mode and the single-document mode.
                If Patent Is Nothing Then
                    Dim elemDokument As fenreNor.Patent.Dokument
                    Dim DocumentNode As TreeNode
                    For lIndex3 As Integer = 0 To tv.Nodes(lIndex1).Nodes(lIndex2).Nodes.Count - 1
                        DocumentNode = tv.Nodes(lIndex1).Nodes(lIndex2).Nodes(lIndex3)
                        Dim lDokumentInfo As structNodeInfo = CType(DocumentNode.Tag, structNodeInfo)
                        elemDokument = lDokumentInfo.Dokument
                        ' In document mode, a document node matches only when it holds the very
                        ' Dokument object passed.
                        If Dokument Is Nothing Or elemDokument Is Dokument Then
                            NodeImageSet(DocumentNode)
                            gefunden = True
                            If Not Dokument Is Nothing Then Exit Sub
                        End If
                    Next
                End If
            Next
            If gefunden Then
                NodeImageSet(BatchNode)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Blink phase, 1 or 2, flipped by Timer_Tick. NodeImageSet uses it as the middle digit for
    ''' nodes with an aborted download or a family that is loading.
    ''' </summary>
    Public gImageActiveState As Integer = 1

    Private Sub Timer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer.Tick
        ' Flipping the phase before redrawing makes every blinking icon swap between its two
        ' images. Example: a folder with a loading family and no downloads shows "B010" on one
        ' tick and "B020" on the next.
        If gImageActiveState = 1 Then
            gImageActiveState = 2
        Else
            gImageActiveState = 1
        End If

        Dim gefunden As Boolean
        For lIndex1 As Integer = 0 To tv.Nodes.Count - 1
            gefunden = False
            Dim BatchNode As TreeNode = tv.Nodes(lIndex1)
            ' gefunden becomes True for any folder with at least one patent, so a folder with no
            ' patents keeps its icon on every tick.
            For lIndex2 As Integer = 0 To tv.Nodes(lIndex1).Nodes.Count - 1
                Dim PatentNode As TreeNode = tv.Nodes(lIndex1).Nodes(lIndex2)
                NodeImageSet(PatentNode)
                gefunden = True
                For lIndex3 As Integer = 0 To tv.Nodes(lIndex1).Nodes(lIndex2).Nodes.Count - 1
                    NodeImageSet(tv.Nodes(lIndex1).Nodes(lIndex2).Nodes(lIndex3))
                    gefunden = True
                Next
            Next
            If gefunden Then
                NodeImageSet(BatchNode)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Color for family members, used for family documents and for patents whose family is loaded.
    ''' </summary>
    Dim clrFamilyMember As System.Drawing.Color = System.Drawing.Color.Blue
#End Region

#Region "Tooltips"
    Private Sub cm_Opening(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles cm.Opening
        ' The copy items need a selected node. Copying with children is offered only for folders
        ' and patents, and AndAlso keeps the Tag cast from running when nothing is selected.
        cmCopy.Enabled = Not (tv.SelectedNode Is Nothing)
        cmCopySelectionIncluding.Enabled = cmCopy.Enabled And Not (tv.SelectedNode Is Nothing) AndAlso CType(tv.SelectedNode.Tag, structNodeInfo).Typ <> NodeType.Dokument
        cmCopySelection.Enabled = cmCopy.Enabled
        ' Removing folders and stopping downloads need only a non-empty tree, not a selection.
        cmRemoveFolder.Enabled = tv.Nodes.Count > 0
        cmStopPDFDownload.Enabled = tv.Nodes.Count > 0

        ' The tooltip is rebuilt on every opening, so the notes appended below never pile up
        ' across openings.
        cmLoadFamily.ToolTipText = "Adds family members to one or more publications."

        If tv.SelectedNode Is Nothing Then
            cmLoadFamily.Text = "Add Inpadoc family"
            cmLoadFamily.ToolTipText &= vbCrLf & "Only available when a folder, a publication or a document is selected."
            cmLoadFamily.Enabled = False
        Else
            Dim lNodeInfo As structNodeInfo = CType(tv.SelectedNode.Tag, structNodeInfo)
            Select Case lNodeInfo.Typ
                Case NodeType.Batch
                    cmLoadFamily.Text = "Add Inpadoc family to folder '" & lNodeInfo.BatchInfo.BatchName & "'"
                    ' A folder is always enabled. cmLoadFamily_Click then skips any patent whose
                    ' family is already loaded or loading.
                    cmLoadFamily.Enabled = True
                Case NodeType.Patent
                    cmLoadFamily.Text = "Add Inpadoc family to " & lNodeInfo.Patent.Patentnummer
                    ' For a patent, and below for a document's patent, loading is only offered
                    ' while the family is neither loaded nor loading.
                    If lNodeInfo.Patent.FamilyDocumentStatus = fenreNor.Patent.enumFamilyDocumentStatus.NotLoadedNotLoading Then
                        cmLoadFamily.Enabled = True
                    Else
                        cmLoadFamily.Enabled = False
                        cmLoadFamily.ToolTipText &= vbCrLf & "Only available when family is not yet loaded or loading."
                    End If
                Case NodeType.Dokument
                    cmLoadFamily.Text = "Add Inpadoc family to " & lNodeInfo.Dokument.Patent.Patentnummer
                    If lNodeInfo.Dokument.Patent.FamilyDocumentStatus = fenreNor.Patent.enumFamilyDocumentStatus.NotLoadedNotLoading Then
                        cmLoadFamily.Enabled = True
                    Else
                        cmLoadFamily.Enabled = False
                        cmLoadFamily.ToolTipText &= vbCrLf & "Only available when family is not yet loaded or loading."
                    End If
            End Select
        End If

        ' Download start is offered only for a document node whose details have been retrieved.
        ' The AndAlso chain stops before the casts when nothing is selected.
        cmPDFDownloadStart.Enabled = Not tv.SelectedNode Is Nothing AndAlso CType(tv.SelectedNode.Tag, structNodeInfo).Typ = NodeType.Dokument AndAlso CType(tv.SelectedNode.Tag, structNodeInfo).Dokument.DetailStatus = fenreNor.Patent.Dokument.DocumentDetailStatus.retrieved

        cmCollapse.Enabled = tv.Nodes.Count > 0
    End Sub

    '--- Ist irgendein Menü geöffnet, so geht der Fokus aus dem Tree komplett raus
    Private Sub cm_Opened(ByVal sender As Object, ByVal e As System.EventArgs) Handles cm.Opened
        ' Moves focus into the menu so that cm_LostFocus can close it once focus leaves.
        cm.Focus()
    End Sub

    '--- Sobald etwas gewählt wurde, einfach das Menü schliessen
    Private Sub cm_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles cm.LostFocus
        cm.Close()
    End Sub

    '--- Copy Menüpunkt
    Private Sub cmCopySelection_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmCopySelection.Click
        Copy()
    End Sub

    '--- Einfaches kopieren mit "Strg+Einfg" beim Tree
    Private Sub tv_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles tv.KeyDown
        ' KeyData must equal exactly Ctrl+Insert, so any extra modifier such as Shift does not
        ' trigger the copy.
        If e.KeyData = (Keys.Insert Or Keys.Control) Then
            Copy()
        End If
    End Sub

    '--- Funktion zum kopieren
    Private Sub Copy()
        If tv.SelectedNode Is Nothing Then Exit Sub
        ' Copies only the selected node's own text, without its children.
        Clipboard.SetDataObject(tv.SelectedNode.Text)
    End Sub

#End Region

#Region "Node Getters"
    ''' <summary>
    ''' Searches only the second level and compares by object identity. It returns Nothing when no
    ''' folder holds this patent.
    ''' </summary>
    Public Function GetPatentNode(ByVal Patent As fenreNor.Patent) As TreeNode
        Dim lNodeInfo As structNodeInfo
        For lIndex1 As Integer = 0 To tv.Nodes.Count - 1
            For lIndex2 As Integer = 0 To tv.Nodes(lIndex1).Nodes.Count - 1
                lNodeInfo = CType(tv.Nodes(lIndex1).Nodes(lIndex2).Tag, structNodeInfo)
                If lNodeInfo.Patent Is Patent Then
                    Return tv.Nodes(lIndex1).Nodes(lIndex2)
                End If
            Next
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Finds the document's node on the third level and returns its folder's BatchInfo. If no node
    ''' holds the document, the result is a default structBatchInfo whose BatchName is Nothing.
    ''' </summary>
    Public Function GetBatchInfo(ByVal Document As fenreNor.Patent.Dokument) As structBatchInfo
        Dim lNodeInfo As structNodeInfo
        Dim lBatchInfo As structNodeInfo
        For lIndex1 As Integer = 0 To tv.Nodes.Count - 1
            For lIndex2 As Integer = 0 To tv.Nodes(lIndex1).Nodes.Count - 1
                For lIndex3 As Integer = 0 To tv.Nodes(lIndex1).Nodes(lIndex2).Nodes.Count - 1
                    lNodeInfo = CType(tv.Nodes(lIndex1).Nodes(lIndex2).Nodes(lIndex3).Tag, structNodeInfo)
                    If lNodeInfo.Dokument Is Document Then
                        lBatchInfo = CType(tv.Nodes(lIndex1).Tag, structNodeInfo)
                        Return lBatchInfo.BatchInfo
                    End If
                Next
            Next
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Same search as above, but on the patent level, for a Patent object.
    ''' </summary>
    Public Function GetBatchInfo(ByVal Pat As fenreNor.Patent) As structBatchInfo
        Dim lNodeInfo As structNodeInfo
        Dim lBatchInfo As structNodeInfo
        For lIndex1 As Integer = 0 To tv.Nodes.Count - 1
            For lIndex2 As Integer = 0 To tv.Nodes(lIndex1).Nodes.Count - 1
                lNodeInfo = CType(tv.Nodes(lIndex1).Nodes(lIndex2).Tag, structNodeInfo)
                If lNodeInfo.Patent Is Pat Then
                    lBatchInfo = CType(tv.Nodes(lIndex1).Tag, structNodeInfo)
                    Return lBatchInfo.BatchInfo
                End If
            Next
        Next
        Return Nothing
    End Function

    Public Function GetBatchInfo(ByVal NodeIndex As Integer) As structBatchInfo
        ' Indexes at or above the folder count yield a default structBatchInfo.
        If NodeIndex >= tv.Nodes.Count Then Return Nothing
        Dim lBatchInfo As structNodeInfo = CType(tv.Nodes(NodeIndex).Tag, structNodeInfo)
        Return lBatchInfo.BatchInfo
    End Function

    Private Function GetBatchNode(ByVal n As TreeNode) As TreeNode
        ' Walks up through Parent until it reaches a top-level node, which is always a folder in
        ' this tree.
        Do While Not n.Parent Is Nothing
            n = n.Parent
        Loop
        Return n
    End Function

    Public Function GetBatchNode(ByVal Name As String) As TreeNode
        For Each n As TreeNode In tv.Nodes
            Dim lBatchInfo As structNodeInfo = CType(n.Tag, structNodeInfo)
            ' Compares trimmed names and returns the first folder that matches.
            If lBatchInfo.BatchInfo.BatchName.Trim = Name.Trim Then Return n
        Next
        Return Nothing
    End Function
#End Region


    Private Sub tv_NodeMouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeNodeMouseClickEventArgs) Handles tv.NodeMouseClick
        ' Any mouse button moves the selection, including a right click, so the menu handlers that
        ' read tv.SelectedNode act on the clicked node.
        If tv.SelectedNode Is e.Node Then Exit Sub
        tv.SelectedNode = e.Node
    End Sub


#Region "Contextmenü bei Button"
    Private Sub bnContextMenu_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bnContextMenu.Click
        ' Shows the menu just below the button, in coordinates of the Tools control.
        cm.Show(Tools, New Point(bnContextMenu.Bounds.Left, bnContextMenu.Bounds.Bottom))
    End Sub
#End Region

#Region "Contextmenü Copy Patents including documents"
    Private Sub cmCopySelectionIncluding_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmCopySelectionIncluding.Click
        Dim lBatchNode As TreeNode = tv.SelectedNode
        Dim lNodeInfo As structNodeInfo = CType(lBatchNode.Tag, structNodeInfo)
        ' Builds the selected node's text followed by its children, one tab deeper per level.
        ' Example: folder "A" with patent "P1" holding document "D1" gives "A", tab "P1", two tabs
        ' "D1", one per line. For a patent node, only its documents follow.
        Dim lText As String = lBatchNode.Text
        For lIndex1 As Integer = 0 To lBatchNode.Nodes.Count - 1
            lText &= vbCrLf & vbTab & lBatchNode.Nodes(lIndex1).Text
            If lNodeInfo.Typ = NodeType.Batch Then
                For lIndex2 As Integer = 0 To lBatchNode.Nodes(lIndex1).Nodes.Count - 1
                    lText &= vbCrLf & vbTab & vbTab & lBatchNode.Nodes(lIndex1).Nodes(lIndex2).Text
                Next
            End If
        Next
        Clipboard.SetDataObject(lText)
    End Sub
#End Region

    Private Sub cmRemoveFolder_DropDownOpening(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmRemoveFolder.DropDownOpening
        ' The drop-down is rebuilt each time it opens. "All folders" is always there. The selected
        ' folder and a list of every folder follow only when there are at least two folders and a
        ' selection, and each such item's Tag holds its folder node.
        cmRemoveFolder.DropDownItems.Clear()

        Dim Item As ToolStripItem = Nothing
        cmRemoveFolder.DropDownItems.Add("All folders", Nothing, AddressOf cmRemoveFolderAll_Click)
        If tv.Nodes.Count > 1 AndAlso Not tv.SelectedNode Is Nothing Then
            cmRemoveFolder.DropDownItems.Add("-")       '--- Separator
            Dim lBatchFolder As TreeNode = GetBatchNode(tv.SelectedNode)

            Item = cmRemoveFolder.DropDownItems.Add("Selected folder: " & CType(lBatchFolder.Tag, structNodeInfo).BatchInfo.BatchName, Nothing, AddressOf cmRemoveFolderKonkret_Click)
            Item.Tag = lBatchFolder

            cmRemoveFolder.DropDownItems.Add("-") '--- Separator
            For lIndex1 As Integer = 0 To tv.Nodes.Count - 1
                Dim n As TreeNode = tv.Nodes(lIndex1)
                Item = cmRemoveFolder.DropDownItems.Add(n.Text, Nothing, AddressOf cmRemoveFolderKonkret_Click)
                Item.Tag = n
            Next
        End If
    End Sub

    Private Sub cmRemoveFolderKonkret_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim n As TreeNode = CType(CType(sender, ToolStripItem).Tag, TreeNode)
        Dim lNodeInfo As structNodeInfo = CType(n.Tag, structNodeInfo)
        ' Anything but OK leaves the tree unchanged. The message states that files on disk stay.
        If MsgBox("The folder '" & lNodeInfo.BatchInfo.BatchName & "' will be removed from the tree. Downloaded PDF files will not be deleted.", MsgBoxStyle.Question Or MsgBoxStyle.OkCancel, Application.ProductName) <> MsgBoxResult.Ok Then Exit Sub

        Dim lNodeArray(0) As TreeNode
        lNodeArray(0) = n
        RemoveFolders(lNodeArray)
    End Sub

    Private Sub cmRemoveFolderAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If MsgBox("All folders will be removed from the tree. Downloaded PDF files will not be deleted.", MsgBoxStyle.Question Or MsgBoxStyle.OkCancel, Application.ProductName) <> MsgBoxResult.Ok Then Exit Sub

        ' The folders are copied into an array first, because removing nodes from tv.Nodes while
        ' walking it by index would shift the remaining entries.
        Dim lNodeArray(tv.Nodes.Count - 1) As TreeNode
        For lIndex As Integer = 0 To tv.Nodes.Count - 1
            lNodeArray(lIndex) = tv.Nodes(lIndex)
        Next
        RemoveFolders(lNodeArray)
    End Sub
    Private Sub RemoveFolders(ByVal n() As TreeNode)
        For lIndex As Integer = 0 To n.Length - 1
            ' BatchBeforeRemove fires while the folder is still in the tree. BatchRemoved fires
            ' after removal and reads the same Tag, which the removed node keeps.
            RaiseEvent BatchBeforeRemove(CType(n(lIndex).Tag, structNodeInfo).BatchInfo)
            n(lIndex).Remove()
            RaiseEvent BatchRemoved(CType(n(lIndex).Tag, structNodeInfo).BatchInfo)
        Next

        ' Once no folder is left, listeners get a default node info, since no AfterSelect follows
        ' on an empty tree.
        If tv.Nodes.Count = 0 Then
            tv_SelectionChanged(Nothing)
        End If
    End Sub


#Region "Contextmenü Familien laden"
    Private Sub cmLoadFamily_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmLoadFamily.Click
        Dim p As fenreNor.Patent
        Dim nodeInfo As structNodeInfo = CType(tv.SelectedNode.Tag, structNodeInfo)
        ' For a folder, the family lookup starts only for patents whose family is neither loaded
        ' nor loading. Each started patent is refreshed right away, so its icon reflects the
        ' status the start call leaves.
        If nodeInfo.Typ = NodeType.Batch Then
            For lIndex1 As Integer = 0 To tv.SelectedNode.Nodes.Count - 1
                Dim lNodeinfo As structNodeInfo = CType(tv.SelectedNode.Nodes(lIndex1).Tag, structNodeInfo)
                p = lNodeinfo.Patent
                If p.FamilyDocumentStatus = fenreNor.Patent.enumFamilyDocumentStatus.NotLoadedNotLoading Then
                    p.LadeFamilienDokumenteThreadStart(AddressOf FamilyInquiryCallback)
                    AktualisiereTreePatent(p)
                End If
            Next
        Else
            ' A document node stands for its owning patent. Here there is no status check, because
            ' cm_Opening only enables the item when the family is not yet loaded or loading.
            If nodeInfo.Typ = NodeType.Dokument Then
                p = nodeInfo.Dokument.Patent
            Else
                p = nodeInfo.Patent
            End If
            p.LadeFamilienDokumenteThreadStart(AddressOf FamilyInquiryCallback)
            AktualisiereTreePatent(p)
        End If
    End Sub
#End Region
#Region "Contextmenü PDF Download"
    Private Sub cmPDFDownloadStart_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmPDFDownloadStart.Click
        ' Hands the selected document to the listener, which does the download. The item is only
        ' enabled for retrieved documents.
        RaiseEvent PDFDownloadStart(CType(tv.SelectedNode.Tag, structNodeInfo).Dokument)
    End Sub

    Private Sub cmStopPDFDownload_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmStopPDFDownload.Click
        ' After confirmation the tree only raises PDFDownloadStopAll and changes nothing itself.
        If MsgBox("All PDF downloads in progress will be cancelled. Downloads already completed will not be affected.", MsgBoxStyle.Question Or MsgBoxStyle.OkCancel, Application.ProductName) <> MsgBoxResult.Ok Then Exit Sub

        RaiseEvent PDFDownloadStopAll()

    End Sub
#End Region

#Region "Contextmenü Collapse"
    Private Sub cmCollapseToBatchLevel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmCollapseToBatchLevel.Click
        ' Collapses each folder and everything below it, leaving only folder names visible.
        For Each node As TreeNode In tv.Nodes
            node.Collapse(True)
        Next
    End Sub
    Private Sub cmCollapseToPatentLevel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmCollapseToPatentLevel.Click
        For lIndex1 As Integer = 0 To tv.Nodes.Count - 1
            ' Collapses each patent node recursively but leaves the folders themselves as they
            ' are.
            For Each node As TreeNode In tv.Nodes(lIndex1).Nodes
                node.Collapse(True)
            Next
        Next
    End Sub

#End Region


#Region "--- image selection routine"
    ''' <summary>
    ''' Builds the image key as type letter plus three digits: B, P or D, then the download digit,
    ''' the blink digit and the remarks digit. The download digit is 2 if any file is complete, else
    ''' 1 if any is in_progress, else 0. The blink digit is gImageActiveState (1 or 2) while a file
    ''' is aborted_error or the family is loading, else 0. The remarks digit is 1 if any document has
    ''' remarks. Example: a patent with one in_progress file, one aborted_error file and no remarks gives
    ''' "P110" on one tick and "P120" on the next. Every key must be one of those registered in New.
    ''' </summary>
    Private Sub NodeImageSet(ByVal n As TreeNode)
        Dim lIndex1, lIndex2, lIndex3 As Integer
        Dim lImageState As String = Nothing
        Dim lNodeInfo As structNodeInfo

        lNodeInfo = CType(n.Tag, structNodeInfo)

        ' A folder's digits combine the states of all documents and files of all its patents. A
        ' patent's digits cover its own documents.
        Select Case lNodeInfo.Typ
            Case NodeType.Batch
                Dim lLoadingFamily As Boolean = False
                Dim lAbortedError As Boolean = False
                Dim lInProgress As Boolean = False
                Dim lComplete As Boolean = False
                Dim lDocumentRemarks As Boolean = False
                For lIndex1 = 0 To n.Nodes.Count - 1
                    Dim lNodeInfoBatch As structNodeInfo = CType(n.Nodes(lIndex1).Tag, structNodeInfo)
                    Dim lElemPatent As fenreNor.Patent = lNodeInfoBatch.Patent
                    If lElemPatent.FamilyDocumentStatus = fenreNor.Patent.enumFamilyDocumentStatus.Loading Then lLoadingFamily = True
                    For lIndex2 = 0 To lElemPatent.Dokumente.Count - 1
                        Dim lElemDocument As fenreNor.Patent.Dokument = lElemPatent.Dokumente(lIndex2)
                        If Not lElemDocument.Remarks = Nothing Then lDocumentRemarks = True
                        For lIndex3 = 0 To lElemDocument.Dateien.Count - 1
                            Select Case lElemDocument.Dateien(lIndex3).DownloadStatus
                                Case fenreNor.Patent.Dokument.Datei.EnumDownloadStatus.in_progress
                                    lInProgress = True
                                Case fenreNor.Patent.Dokument.Datei.EnumDownloadStatus.aborted_error
                                    lAbortedError = True
                                Case fenreNor.Patent.Dokument.Datei.EnumDownloadStatus.complete
                                    lComplete = True
                            End Select
                        Next
                    Next
                Next
                Dim lDownloadDigit As String = "0"
                Dim lBlinkDigit As String = "0"
                Dim lRemarksDigit As String = "0"
                ' Complete ranks above in_progress. Example: one complete file and one in_progress
                ' file anywhere below give download digit 2.
                If lComplete Then
                    lDownloadDigit = "2"
                ElseIf lInProgress Then
                    lDownloadDigit = "1"
                End If

                ' The blink digit is 0 unless something is in an error or loading state. It then
                ' follows gImageActiveState, so Timer_Tick alternates between 1 and 2.
                If lAbortedError Or lLoadingFamily Then
                    lBlinkDigit = gImageActiveState.ToString
                End If
                If lDocumentRemarks Then lRemarksDigit = "1"
                lImageState = "B" & lDownloadDigit & lBlinkDigit & lRemarksDigit

            Case NodeType.Patent
                Dim lDocumentRemarks As Boolean = False
                Dim lLoadingFamily As Boolean = lNodeInfo.Patent.FamilyDocumentStatus = fenreNor.Patent.enumFamilyDocumentStatus.Loading

                Dim lAbortedError As Boolean = False
                Dim lInProgress As Boolean = False
                Dim lComplete As Boolean = False
                For lIndex2 = 0 To lNodeInfo.Patent.Dokumente.Count - 1
                    Dim lElemDocument As fenreNor.Patent.Dokument = lNodeInfo.Patent.Dokumente(lIndex2)
                    If Not lElemDocument.Remarks = Nothing Then lDocumentRemarks = True
                    For lIndex3 = 0 To lElemDocument.Dateien.Count - 1
                        Select Case lElemDocument.Dateien(lIndex3).DownloadStatus
                            Case fenreNor.Patent.Dokument.Datei.EnumDownloadStatus.in_progress
                                lInProgress = True
                            Case fenreNor.Patent.Dokument.Datei.EnumDownloadStatus.aborted_error
                                lAbortedError = True
                            Case fenreNor.Patent.Dokument.Datei.EnumDownloadStatus.complete
                                lComplete = True
                        End Select
                    Next
                Next

                Dim lDownloadDigit As String = "0"
                Dim lBlinkDigit As String = "0"
                Dim lRemarksDigit As String = "0"
                If lComplete Then
                    lDownloadDigit = "2"
                ElseIf lInProgress Then
                    lDownloadDigit = "1"
                End If

                If lAbortedError Or lLoadingFamily Then
                    lBlinkDigit = gImageActiveState.ToString
                End If

                If lDocumentRemarks Then lRemarksDigit = "1"
                lImageState = "P" & lDownloadDigit & lBlinkDigit & lRemarksDigit

            Case NodeType.Dokument
                Dim lDocumentRemarks As Boolean = Not lNodeInfo.Dokument.Remarks = Nothing

                Dim lAbortedError As Boolean = False
                Dim lInProgress As Boolean = False
                Dim lComplete As Boolean = False
                For lIndex3 = 0 To lNodeInfo.Dokument.Dateien.Count - 1
                    Select Case lNodeInfo.Dokument.Dateien(lIndex3).DownloadStatus
                        Case fenreNor.Patent.Dokument.Datei.EnumDownloadStatus.in_progress
                            lInProgress = True
                        Case fenreNor.Patent.Dokument.Datei.EnumDownloadStatus.aborted_error
                            lAbortedError = True
                        Case fenreNor.Patent.Dokument.Datei.EnumDownloadStatus.complete
                            lComplete = True
                    End Select
                Next

                Dim lDownloadDigit As String = "0"
                Dim lBlinkDigit As String = "0"
                Dim lRemarksDigit As String = "0"
                If lComplete Then
                    lDownloadDigit = "2"
                ElseIf lInProgress Then
                    lDownloadDigit = "1"
                End If

                ' For documents, only an aborted_error file makes the icon blink; family loading
                ' affects only folder and patent icons.
                If lAbortedError Then
                    lBlinkDigit = gImageActiveState.ToString
                End If

                If lDocumentRemarks Then lRemarksDigit = "1"
                lImageState = "D" & lDownloadDigit & lBlinkDigit & lRemarksDigit

        End Select


        ' The key is assigned only when it changed, so repeated Timer_Tick calls do not reset keys
        ' that are already correct.
        If n.ImageKey = Nothing OrElse n.ImageKey <> lImageState Then
            n.ImageKey = lImageState
            n.SelectedImageKey = lImageState
        End If
    End Sub
#End Region

    ' Konstruktion
    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        For lStatus As Integer = 0 To 2
            ' Registers document images for every digit combination NodeImageSet can produce:
            ' download 0 to 2, blink 0 to 2 and remarks 0 or 1, giving 18 keys. Each resource is
            ' looked up under the same name as its key.
            For lDS As Integer = 0 To 2
                For lDR As Integer = 0 To 1
                    Dim lIndexName As String = "D" & lStatus.ToString & lDS.ToString & lDR.ToString
                    Imagelist.Images.Add(lIndexName, CType(My.Resources.Tree_Dokument_Images.ResourceManager.GetObject(lIndexName), System.Drawing.Image))
                Next
            Next
        Next

        ' The same 18 key combinations, with the P prefix, taken from the patent image resources.
        For lStatus As Integer = 0 To 2
            For lDS As Integer = 0 To 2
                For lDR As Integer = 0 To 1
                    Dim lIndexName As String = "P" & lStatus.ToString & lDS.ToString & lDR.ToString
                    Imagelist.Images.Add(lIndexName, CType(My.Resources.Tree_Patent_Images.ResourceManager.GetObject(lIndexName), System.Drawing.Image))
                Next
            Next
        Next

        ' The same 18 key combinations, with the B prefix, taken from the folder image resources.
        ' That makes 54 keys in the image list.
        For lStatus As Integer = 0 To 2
            For lDS As Integer = 0 To 2
                For lDR As Integer = 0 To 1
                    Dim lIndexName As String = "B" & lStatus.ToString & lDS.ToString & lDR.ToString
                    Imagelist.Images.Add(lIndexName, CType(My.Resources.Tree_Batch_Images.ResourceManager.GetObject(lIndexName), System.Drawing.Image))
                Next
            Next
        Next

    End Sub

End Class
