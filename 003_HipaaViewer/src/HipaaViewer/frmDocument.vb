Namespace HipaaViewer
Public Class frmDocument

	Public Sub New(ByVal sDocFile As String, ByVal sSchemaFile As String)
		MyBase.New()

		'This call is required by the Windows Form Designer.
		InitializeComponent()

		'Add any initialization after the InitializeComponent() call

		mbFormInited = True

		msDocument = sDocFile
		msSchema = sSchemaFile

	End Sub

#Region "declare"
	''' <summary>
	''' Update handlers return early while this is False. Field initializers run before the
	''' constructor body, so events raised inside InitializeComponent find it unset.
	''' </summary>
	Private mbFormInited As Boolean = False
	Private mbSegmentTabInited As Boolean = False

	Private msSchema As String
	Private msDocument As String
	Private msDelimiter As String
	Private msSelimiter As String

	Private mndActiveS As clsNodeS
	Private mndActiveSD As clsNodeS
	Private mndActiveD As clsNodeD

	Private mbHLloaded As Boolean
#End Region
#Region "Open File"
	Public Sub OpenFile(ByVal sFile As String)
		msDocument = sFile

		tvD.Nodes.Clear()
		tvD.Refresh()
		' The selected node went with the old tree; UpdateSchemaPane below then clears its
		' highlight in the schema tree.
		mndActiveD = Nothing

		Dim ndD As TreeNode
		Dim tD As New clsTreeD
		tvD.BeginUpdate()
		' The schema tree already loaded in tvS is reused for mapping. Only the document is
		' reloaded.
		ndD = tD.Build(tvD, msDocument, tvS)
		tvD.EndUpdate()
		tD = Nothing

		Dim o As frmOptions = goMainWin.moOptions
		gfExpandTree(ndD, tvS.Nodes(0), o.mbExpandISA, o.mbExpandGS, o.mbExpandST)
		o = Nothing

		Me.Text = msDocument & " (" & msSchema & ")"

		' Clearing the flag makes the next visit to the HL tab rebuild tvH from the newly loaded
		' document tree.
		mbHLloaded = False
		tvH.Nodes.Clear()

		UpdateSchemaPane()

	End Sub
#End Region
#Region "Doc Load"
	Private Sub frmDocument_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

		Dim ndD As TreeNode
		Dim ndS As clsNodeS

		' load the schema tree 
		Dim tsTree As New clsTreeS
		ndS = tsTree.Build(tvS, msSchema)
		tsTree = Nothing

		Dim tD As New clsTreeD
		tvD.BeginUpdate()
		ndD = tD.Build(tvD, msDocument, tvS)
		tvD.EndUpdate()
		tD = Nothing

		Dim o As frmOptions = goMainWin.moOptions
		gfExpandTree(ndD, ndS, o.mbExpandISA, o.mbExpandGS, o.mbExpandST)
		o = Nothing

		Me.Text = msDocument & " (" & msSchema & ")"

		Me.Location = New Point(0, 0)
		' The form takes 95% of the main window's width and 90% of its height. For example,
		' 1000x800 gives 950x720.
		Me.Size = New Size(CInt(goMainWin.ClientSize.Width * 0.95), CInt(goMainWin.ClientSize.Height * 0.9))
		' The document tree gets 40% of the form width, so 950 gives 380.
		splitter.SplitPosition = CInt(Me.Size.Width * 0.4)

	End Sub


#End Region
#Region "schema tree selected"
	Private Sub tvS_AfterSelect(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles tvS.AfterSelect
		' The status-bar detail is shown only in debug mode.
		If Not goMainWin.moOptions.bDebug Then Return
		Try
			Dim nd As clsNodeS = DirectCast(tvS.SelectedNode, clsNodeS)
			goMainWin.sb.Panels(0).Text = nd.DebugDisplay()
		Catch ex As Exception
			MsgBox("Error:" & ex.Message, MsgBoxStyle.Critical)
		End Try
	End Sub
#End Region
#Region "doc tree selected"
	''doc tree selected
	Private Sub tvD_AfterSelect(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles tvD.AfterSelect
		'update current selection
		UpdateDocumentPane()
		UpdateSchemaPane()
	End Sub
#End Region
#Region "tabs selected"

	Private Sub tb_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles tb.SelectedIndexChanged
		UpdateSchemaPane()
	End Sub

#End Region
	'update Document Area
#Region "update Document Pane"
	''update Document Area
	Private Sub UpdateDocumentPane()

		If mbFormInited = False Then
			Return
		End If

		'change the active node back to white
		If Not mndActiveD Is Nothing Then
			mndActiveD.BackColor = System.Drawing.Color.White
			mndActiveD = Nothing
		End If

		'update the currently selected node
		Try
			' The cast fails for nodes that are not clsNodeD, and the error is reported in the
			' message box below.
			mndActiveD = DirectCast(tvD.SelectedNode, clsNodeD)
			goMainWin.sb.Panels(0).Text = mndActiveD.Display()
			mndActiveD.BackColor = System.Drawing.Color.GreenYellow

		Catch ex As Exception
			MsgBox("Error:" & ex.Message, MsgBoxStyle.Critical)
		End Try

	End Sub
#End Region
#Region "update Schema pane"
	''update schema area
	Private Sub UpdateSchemaPane()

		If mbFormInited = False Then
			Return
		End If

		'ensure that the current node is visible in the tree
		Select Case tb.SelectedIndex
			Case 0
				UpdateSchemaTab()

			Case 1 'segment
				UpdateSegmentTab()

			Case 2 'HL 
				UpdateHlTab()
				If mbHLloaded = False Then
					Dim l As New clsHL(tvD, tvH)
					mbHLloaded = True
				End If
		End Select

	End Sub
#End Region
#Region "Update Schema Tab"
	Private Sub UpdateSchemaTab()
		'change the active node back to white
		If Not mndActiveS Is Nothing Then
			mndActiveS.BackColor = System.Drawing.Color.White
			mndActiveS = Nothing

			If Not mndActiveSD Is Nothing Then
				mndActiveSD.BackColor = System.Drawing.Color.White
				mndActiveSD = Nothing
			End If

		End If

		If mndActiveD Is Nothing Then
			Return
		End If

		'next, get the mapped segment in the schema tree
		mndActiveS = mndActiveD.DnodeSchema

		'if we don't have a mapping then try to do so now
		If mndActiveS Is Nothing Then
			If mndActiveD.DnodeType = clsNodeD.NodeDocType.DnodeDE Then
				' A data element carries no mapping of its own, so its parent segment's mapping is
				' used.
				mndActiveS = DirectCast(mndActiveD.Parent, clsNodeD).DnodeSchema
				If Not mndActiveS Is Nothing Then
					mndActiveSD = DirectCast(mndActiveS.FirstNode, clsNodeS)
					Dim i As Integer = mndActiveD.Index
					' The nth data element maps to the nth child of its segment's schema node. For
					' Index 2, the walk is FirstNode and then two NextNode steps, giving the third
					' child. If the schema has fewer children, mndActiveSD ends as Nothing and
					' only the segment is highlighted.
					While i > 0 And Not mndActiveSD Is Nothing
						'get each subsequent node to find the 
						'nth DE
						mndActiveSD = DirectCast(mndActiveSD.NextNode, clsNodeS)
						i -= 1
					End While

				End If

			End If

			If mndActiveS Is Nothing Then
				MsgBox("No mapping found for:" & mndActiveD.DnodeValue, MsgBoxStyle.OkOnly)
			End If
		End If

		If Not mndActiveS Is Nothing Then
			mndActiveS.Expand()
			mndActiveS.BackColor = System.Drawing.Color.Yellow
			mndActiveS.EnsureVisible()

			If Not mndActiveSD Is Nothing Then
				mndActiveSD.BackColor = System.Drawing.Color.Yellow
				mndActiveSD.EnsureVisible()

			End If
		End If

	End Sub

#End Region

#Region "Update Segment Tab"
	Private Sub UpdateSegmentTab()

		If mndActiveD Is Nothing Then
			Return
		End If

		lvS.Items.Clear()

		'next, get the mapped segment in the schema tree; mndActiveS stays the node the
		'Schema tab highlighted, so that tab can clear it
		Dim ndS As clsNodeS = mndActiveD.DnodeSchema
		If ndS Is Nothing Then
			Return
		End If

		' Only segment nodes list their element definitions. For any other node the list stays
		' empty.
		If ndS.SnodeType <> clsNodeS.NodeSchema.SnodeSmaSegment Then
			Return
		End If

		' Element positions are numbered from 1.
		Dim ctr As Short = 1
		Dim ndSD As clsNodeS = DirectCast(ndS.FirstNode, clsNodeS)
		Dim lvI As Windows.Forms.ListViewItem

		While Not ndSD Is Nothing
			lvI = New Windows.Forms.ListViewItem(ctr.ToString)
			lvI.SubItems.Add(ndSD.Description)
			lvI.SubItems.Add(ndSD.Required)
			lvI.SubItems.Add(ndSD.DeType)
			lvI.SubItems.Add(ndSD.Min.ToString)
			lvI.SubItems.Add(ndSD.Max.ToString)

			lvS.Items.Add(lvI)

			ndSD = DirectCast(ndSD.NextNode, clsNodeS)
			ctr += 1S
		End While

		If mbSegmentTabInited = False Then
			' A width of -1 sizes the column to its longest item and -2 to its header. On the last
			' column, -2 fills the remaining width. This runs only once, so later resizing by the
			' user is kept.
			chDE.Width = -2
			chName.Width = -1
			chRequired.Width = -2
			chType.Width = -2
			chMin.Width = -2
			chMax.Width = -2
			chPadding.Width = -2

			mbSegmentTabInited = True
		End If
	End Sub

#End Region
#Region "Update High Level Tab"
	''update High Level Tab
	Private Sub UpdateHlTab()

		If mbHLloaded = False Then
			' The HL tree is built once per loaded document. Only the construction is needed here,
			' and the object is not kept.
			Dim l As New clsHL(tvD, tvH)
			mbHLloaded = True
		End If

	End Sub
#End Region

#Region "update Status Bar"
	''generic update for the dreaded status bar
	Private Sub UpdateStatusBar()
		goMainWin.sb.Panels(0).Text = CStr(tvS.SelectedNode.Tag)
	End Sub

#End Region
#Region "update our options"
	''when the options change, change the font and update the tree color etc
	Public Sub RefreshView()

		Dim o As frmOptions = goMainWin.moOptions

		tvD.BackColor = o.clrDocBack
		tvD.Font = o.fntDoc

		tvS.BackColor = o.clrSmaBack
		tvS.Font = o.fntSchema

		' Collapsing first means the expansion reflects only the current options.
		tvD.CollapseAll()
		tvS.CollapseAll()

		gfExpandTree(tvD.Nodes(0), tvS.Nodes(0), o.chkExpandISA.Checked, o.chkExpandGS.Checked, o.chkExpandST.Checked)
		tvD.Refresh()
		tvS.Refresh()

		o = Nothing


	End Sub
#End Region

End Class

End Namespace
