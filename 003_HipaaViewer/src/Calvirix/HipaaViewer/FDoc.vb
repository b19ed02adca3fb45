' Shows one EDI document as a child window of FMain: it reads a schema template, builds the schema
' tree in tvS, parses the document into tvD against that schema, and fills the detail lists lvS
' and lvCDe and the tree tvH from whichever document node is active. OpenFileWithSchema and
' SetDisplayParameters only store values, so they must be called before the form loads; FDoc_Load
' then does the parsing and display work. OpenFile needs the form already loaded, because it
' reparses against the existing schema tree and uses moMainForm, which is set in FDoc_Load.
' Selecting in tvD drives UpdateDocumentPane and then UpdateSchemaPane, which branches on
' tb.SelectedIndex.
Imports Calvirix.Edi.BinFile
Namespace Calvirix.HipaaViewer
Public Class FDoc
    ''' <summary>
    ''' Makes the lvS column widths auto-fit only the first time a segment is shown;
    ''' OpenFileWithSchema clears it.
    ''' </summary>
    Private mbSegmentTabInited As Boolean
    Private msSchema As String
    Private msDocument As String
    ''' <summary>
    ''' The three separator characters are passed unchanged to clsTreeD.Build, and mcCelimiter also
    ''' splits an element value into its components in UpdateDataElementTab.
    ''' </summary>
    Private mcDelimiter As Char
    Private mcSelimiter As Char
    Private mcCelimiter As Char
    ''' <summary>
    ''' The clsHL step runs once per document; OpenFile clears this flag and tvH so it runs again
    ''' for the new file.
    ''' </summary>
    Private mbHLloaded As Boolean
    ''' <summary>
    ''' A depth counter shared by the recursive PrintTree calls; each call raises it on entry and
    ''' lowers it on exit.
    ''' </summary>
    Private mnIndent As Integer

    Private moTreeView As clsTreeView
    Private moSnodeColor, moDnodeColor As Color
    Private moSnodeBackColor, moDnodeBackColor As Color
    Private moSnodeFont, moDnodeFont As Font

    Private moMainForm As FMain


    Private Sub FDoc_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim bOK As Boolean
        Dim sTemplateData As String = ""
        Dim sError As String
        Dim ndRoot As TreeNode
        Dim oTreeS As clsNodeS = Nothing

        ' Set Reference to Parent Form
        moMainForm = Me.ParentForm

        moTreeView = New clsTreeView(tvD, tvS)

        moMainForm.Busy("Loading schema...")

        ' The template file name is the schema name plus ".TXT". bOK chains the steps so that each
        ' one runs only if the earlier ones succeeded.
        bOK = goSchema.ReadTemplateFile(msSchema & ".TXT", sTemplateData)
        If bOK Then
            oTreeS = clsTreeS.BuildSchemaTree(tvS, sTemplateData, msSchema)
            If oTreeS Is Nothing Then
                bOK = False
                gfError("Failed to build schema tree.")
            End If
        Else
            gfError("Failed to read schema definition file.")
        End If

        If bOK Then
            moMainForm.Busy("Loading document " & msDocument & " ")

            Dim oTreeD As New clsTreeD

            sError = ""
            ' Build reports parse problems through sError and not by throwing; an empty string
            ' means a clean parse.
            ndRoot = oTreeD.Build(tvD, msDocument, oTreeS, mcDelimiter, mcSelimiter, mcCelimiter, sError)

            ' The settings-driven expansion runs only on a clean parse. On an error the warning is
            ' shown, but the title, size and display below are still applied.
            If sError.Length = 0 Then
                tvD.CollapseAll()
                tvS.CollapseAll()

                With My.Settings
                    gfExpandTree(ndRoot, oTreeS, .bExpandISA, .bExpandGS, .bExpandST)
                End With
            Else
                gfWarning("Document parsing error detected." & vbCrLf & vbCrLf & "Error:" & sError)
            End If

            Me.Text = msDocument & " (" & msSchema & ")"

            ' Sizes the window to 85% of the parent's client area; for example 1000×800 gives
            ' 850×680.
            Me.Size = New Size(moMainForm.ClientSize.Width * 0.85, moMainForm.ClientSize.Height * 0.85)

            ' Clearing both selections lets RefreshView start with no active node.
            tvD.SelectedNode = Nothing
            tvS.SelectedNode = Nothing

            RefreshView()
        End If

        ' Runs on both the success and the failure paths, so the busy state is always released.
        moMainForm.UnBusy()

    End Sub

    Public Sub OpenFileWithSchema(ByVal sDocFile As String, ByVal sSchemaFile As String, _
                    ByVal cDelimiter As Char, ByVal cSelimiter As Char, ByVal cCelimiter As Char)
        msDocument = sDocFile
        msSchema = sSchemaFile
        mcDelimiter = cDelimiter
        mcSelimiter = cSelimiter
        mcCelimiter = cCelimiter

        ' A new schema may have different columns, so the segment list widths are fitted again.
        mbSegmentTabInited = False
    End Sub

    Public Sub OpenFile(ByVal sFile As String)
        Dim ndRoot As TreeNode
        moMainForm.Busy("Loading document " & sFile & " ...")

        msDocument = sFile

        ' The old nodes are cleared and repainted before the slower parse starts.
        Me.tvD.BeginUpdate()
        Me.tvD.Nodes.Clear()
        Me.tvD.EndUpdate()
        Me.tvD.Refresh()

        mbHLloaded = False
        Me.tvH.Nodes.Clear()

        Dim oTreeD As New clsTreeD
        Dim sError As String = ""


        ' Reuses the root of the schema tree built at load, so the schema name and separators set
        ' by OpenFileWithSchema still apply.
        ndRoot = oTreeD.Build(tvD, msDocument, tvS.Nodes(0), mcDelimiter, mcSelimiter, mcCelimiter, sError)
        If sError.Length = 0 Then
            With My.Settings
                gfExpandTree(ndRoot, tvS.Nodes(0), .bExpandISA, .bExpandGS, .bExpandST)
            End With
        Else
            gfWarning("Document parsing error detected." & vbCrLf & vbCrLf & "Error:" & sError)
        End If

        UpdateSchemaPane()

        Me.Text = msDocument & " (" & msSchema & ")"
        moMainForm.UnBusy()
    End Sub

    Private Sub tvS_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles tvS.AfterSelect
    End Sub

    Private Sub tvS_AfterCollapse(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles tvS.AfterCollapse
        moTreeView.NodeCollapsed(e.Node())
    End Sub

    Private Sub tvS_AfterExpand(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles tvS.AfterExpand
        moTreeView.NodeExpanded(e.Node())
    End Sub

    Private Sub tvD_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles tvD.AfterSelect
        ' The document pane runs first because it may change tb.SelectedIndex, which decides what
        ' UpdateSchemaPane shows.
        UpdateDocumentPane()
        UpdateSchemaPane()
    End Sub

    Private Sub tvD_AfterCollapse(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles tvD.AfterCollapse
        moTreeView.NodeCollapsed(e.Node())
    End Sub

    Private Sub tvD_AfterExpand(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles tvD.AfterExpand
        moTreeView.NodeExpanded(e.Node())
    End Sub

    Private Sub tvH_AfterCollapse(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles tvH.AfterCollapse
        If e.Node Is Nothing Then Exit Sub
        ' The image keys are swapped so that collapsed and expanded nodes look different.
        e.Node.ImageKey = "closed"
        e.Node.SelectedImageKey = "closed"
    End Sub

    Private Sub tvH_AfterExpand(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles tvH.AfterExpand
        If e.Node Is Nothing Then Exit Sub
        e.Node.ImageKey = "open"
        e.Node.SelectedImageKey = "open"
    End Sub

    Private Sub tb_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tb.SelectedIndexChanged
        UpdateSchemaPane()
    End Sub


#Region "Update Item Pane"
    Private Sub UpdateDocumentPane()
        moTreeView.UpdateDocTv()

        Dim ndD As clsNodeD = tvD.SelectedNode()
        If ndD Is Nothing Then Exit Sub

        Dim ndS As clsNodeS = ndD.DnodeSchema

        ' Nodes with a sub-element list select index 1; all others select 0. Setting the index can
        ' raise tb_SelectedIndexChanged, which updates the schema pane again.
        If Not ndS.moSubDE Is Nothing Then
            tb.SelectedIndex = 1
        Else
            tb.SelectedIndex = 0
        End If
    End Sub

    Private Sub UpdateSchemaPane()
        ' Indexes 2 and 3 clear the schema highlight before they fill their views. Any other index
        ' does nothing.
        Select Case tb.SelectedIndex
            Case 0
                moTreeView.UpdateSmaTv()
            Case 1  'Data Element
                UpdateDataElementTab()
            Case 2  'Segment
                moTreeView.ClearSchemaHighLight()
                UpdateSegmentTab()
            Case 3  'HL
                moTreeView.ClearSchemaHighLight()
                UpdateHlTab()
                If Not mbHLloaded Then
                    Dim oHL As clsHL
                    oHL = New clsHL(tvD, tvH)
                    mbHLloaded = True
                End If
        End Select
    End Sub
#End Region


#Region "Update Schema Pane"
    Private Sub UpdateDataElementTab()
        lvCDe.Items.Clear()
        Dim ndD As clsNodeD = tvD.SelectedNode()
        If ndD Is Nothing Then Exit Sub

        Dim ndS As clsNodeS = ndD.DnodeSchema
        If ndS.moSubDE Is Nothing Then Exit Sub

        ' With a value split into two pieces and a schema listing three sub-elements, rows 1 and 2
        ' get the pieces and row 3 gets a blank value.
        Dim asComponents As String() = ndD.DnodeValue.Split(mcCelimiter)
        Dim lvi As ListViewItem
        Dim oD As clsSubDE
        For inx As Integer = 0 To ndS.moSubDE.Count - 1
            oD = ndS.moSubDE.Item(inx)
            lvi = New ListViewItem(oD.nIndex.ToString)
            If inx < asComponents.Length Then
                lvi.SubItems.Add(asComponents(inx))
            Else
                lvi.SubItems.Add("")
            End If
            lvi.SubItems.Add(oD.sDescription)
            lvi.SubItems.Add(oD.sRequired)
            lvi.SubItems.Add(oD.sSubDeType)
            lvi.SubItems.Add(oD.nFieldMin.ToString)
            lvi.SubItems.Add(oD.nFieldMax.ToString)
            lvCDe.Items.Add(lvi)
        Next
    End Sub

    Private Sub UpdateSegmentTab()
        ' Reads the node tracked by moTreeView instead of tvD.SelectedNode.
        Dim ndD As clsNodeD = moTreeView.ActiveDocNode
        If ndD Is Nothing Then Exit Sub

        Dim ndS As clsNodeS = ndD.DnodeSchema
        If ndS Is Nothing Then Exit Sub

        lvS.Items.Clear()

        ' Only LS system nodes (a single summary row) and segment nodes (one row per child) fill
        ' lvS. Other node types leave it empty after the clear.
        Select Case ndS.SnodeType
            Case SDNode.System
                Select Case ndS.SnodeSystemType
                    Case SDNodeSystem.LS
                        Dim oLvi As ListViewItem
                        oLvi = New ListViewItem("1")
                        oLvi.SubItems.Add(ndS.Description & " (" & ndS.LoopName & ")")
                        oLvi.SubItems.Add(ndS.Usage.ToString)
                        oLvi.SubItems.Add(ndS.Key)
                        oLvi.SubItems.Add(ndS.FieldMinLength.ToString)
                        oLvi.SubItems.Add(ndS.FieldMaxLen.ToString)
                        lvS.Items.Add(oLvi)
                    Case Else
                End Select
            Case SDNode.Segment
                ' Children are numbered from 1 in sibling order.
                Dim inx As Integer = 1
                Dim ndChild As clsNodeS = ndS.FirstNode
                Dim oLvi As ListViewItem
                While Not ndChild Is Nothing
                    oLvi = New ListViewItem(inx.ToString)
                    oLvi.SubItems.Add(ndChild.Description)
                    oLvi.SubItems.Add(ndChild.Usage.ToString)
                    oLvi.SubItems.Add(ndChild.DeDataType.ToString)
                    oLvi.SubItems.Add(ndChild.FieldMinLength.ToString)
                    oLvi.SubItems.Add(ndChild.FieldMaxLen.ToString)

                    lvS.Items.Add(oLvi)
                    ndChild = ndChild.NextNode
                    inx = inx + 1
                End While
                If Not mbSegmentTabInited Then
                    ' In a ListView, a width of -2 fits the column to its header and -1 fits it to
                    ' the longest item.
                    Me.chDE.Width = -2
                    Me.chName.Width = -1
                    Me.chRequired.Width = -2
                    Me.chType.Width = -2
                    Me.chMin.Width = -2
                    Me.chMax.Width = -2
                    Me.chPadding.Width = -2
                    mbSegmentTabInited = True
                End If
        End Select

    End Sub

    Private Sub UpdateHlTab()
        ' The clsHL object is not kept. Only its construction with tvD and tvH happens here, and
        ' the flag limits it to once per document.
        If Not mbHLloaded Then
            Dim oHL As clsHL
            oHL = New clsHL(tvD, tvH)
            mbHLloaded = True
        End If
    End Sub

#End Region

    ''' <summary>
    ''' Print the document tree without using the view.
    ''' </summary>
    Public Function PrintDocument() As String
        Dim sTree As String = ""


        Try
            ' Starting at -1 lets the first PrintTree call raise it to 0, so top-level lines get
            ' one two-space indent. The root node itself is skipped; each of its children is
            ' printed in turn. If tvD has no nodes, the exception is caught and an empty string
            ' is returned.
            mnIndent = -1
            Dim ndTop As clsNodeD = tvD.Nodes(0).FirstNode
            Do Until ndTop Is Nothing
                sTree &= PrintTree(ndTop)
                ndTop = ndTop.NextNode
            Loop
        Catch oEx As Exception
            MsgBox("Could not print:" & oEx.Message)
        End Try

        Return sTree
    End Function

    ''' <summary>
    ''' Each line holds mnIndent+1 pairs of spaces, the node text, the schema node's text in
    ''' brackets and a CRLF, followed by the children's lines. A top-level node gets 2 spaces and
    ''' its child gets 4. Because mnIndent is restored on exit, sibling nodes print at the same
    ''' depth.
    ''' </summary>
    Private Function PrintTree(ByRef ndRoot As clsNodeD) As String
        Dim sTree As String = ""

        If ndRoot Is Nothing Then Return sTree

        Dim inx As Integer
        Dim ndd As clsNodeD

        mnIndent = mnIndent + 1
        For inx = 0 To mnIndent
            sTree = sTree & "  "
        Next

        sTree = sTree & ndRoot.Text()
        sTree = sTree & " [" & ndRoot.DnodeSchema.Text & "]" & vbCrLf


        ndd = ndRoot.FirstNode

        While Not ndd Is Nothing

            sTree = sTree & PrintTree(ndd)

            ndd = ndd.NextNode

        End While

        mnIndent = mnIndent - 1
        Return sTree
    End Function

    ''' <summary>
    ''' Only stores the colors and fonts; RefreshView applies them.
    ''' </summary>
    Public Sub SetDisplayParameters(ByVal oSnodeColor As Color, ByVal oDnodeColor As Color, _
                    ByVal oSnodeBackColor As Color, ByVal oDnodeBackColor As Color, _
                    ByVal oSnodeFont As Font, ByVal oDnodeFont As Font)
        moSnodeColor = oSnodeColor
        moDnodeColor = oDnodeColor
        moSnodeBackColor = oSnodeBackColor
        moDnodeBackColor = oDnodeBackColor
        moSnodeFont = oSnodeFont
        moDnodeFont = oDnodeFont
    End Sub

    ''' <summary>
    ''' Applies the stored fonts and colors to every view, reruns both pane updates, then repaints
    ''' node back colors in each tree.
    ''' </summary>
    Public Sub RefreshView()
        tvD.Font = moDnodeFont
        tvD.BackColor = moDnodeBackColor
        tvS.BackColor = moSnodeBackColor
        tvS.Font = moSnodeFont

        lvS.Font = moSnodeFont
        tvH.Font = moSnodeFont
        moTreeView.SetColors(moDnodeColor, moDnodeBackColor, moSnodeColor, moSnodeBackColor)


        UpdateDocumentPane()
        UpdateSchemaPane()
        tvD.BeginUpdate()
        ' Wrapping the recursive walk in BeginUpdate and EndUpdate avoids a repaint for each node.
        UpdateNodeBackColor(tvD.Nodes(0), moDnodeBackColor)
        tvD.EndUpdate()
        tvD.Refresh()

        tvS.BeginUpdate()
        UpdateNodeBackColor(tvS.Nodes(0), moSnodeBackColor)
        tvS.EndUpdate()
        tvS.Refresh()

        lvS.Refresh()
        tvH.Refresh()
    End Sub

    ''' <summary>
    ''' Sets the node's back color, then recurses into each child in order, so the whole subtree is
    ''' covered.
    ''' </summary>
    Private Sub UpdateNodeBackColor(ByVal ndRoot As TreeNode, ByVal c As Color)
        If ndRoot Is Nothing Then Exit Sub

        Dim ndSub As TreeNode

        ndRoot.BackColor = c

        ndSub = ndRoot.FirstNode
        Do Until ndSub Is Nothing
            UpdateNodeBackColor(ndSub, c)
            ndSub = ndSub.NextNode
        Loop

    End Sub

End Class
End Namespace
