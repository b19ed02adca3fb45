Namespace HipaaViewer
Partial Class frmDocument
	Inherits System.Windows.Forms.Form

	'Form overrides dispose to clean up the component list.
	Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
		If disposing Then
			If Not (components Is Nothing) Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(disposing)
	End Sub

	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer

	Friend WithEvents tvD As System.Windows.Forms.TreeView
	Friend WithEvents tvS As System.Windows.Forms.TreeView
	Friend WithEvents tb As System.Windows.Forms.TabControl
	Friend WithEvents lvS As System.Windows.Forms.ListView

	Friend WithEvents splitter As System.Windows.Forms.Splitter
	Friend WithEvents tvH As System.Windows.Forms.TreeView
	Friend WithEvents chPadding As System.Windows.Forms.ColumnHeader
	Friend WithEvents chRequired As System.Windows.Forms.ColumnHeader
	Friend WithEvents il As System.Windows.Forms.ImageList
	Friend WithEvents chMax As System.Windows.Forms.ColumnHeader
	Friend WithEvents tpSchema As System.Windows.Forms.TabPage
	Friend WithEvents tpSegment As System.Windows.Forms.TabPage
	Friend WithEvents tpHL As System.Windows.Forms.TabPage
	Friend WithEvents chMin As System.Windows.Forms.ColumnHeader
	Friend WithEvents chDE As System.Windows.Forms.ColumnHeader
	Friend WithEvents chName As System.Windows.Forms.ColumnHeader
	Friend WithEvents chType As System.Windows.Forms.ColumnHeader

	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.  
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container
		Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmDocument))
		Me.tvD = New System.Windows.Forms.TreeView
		Me.il = New System.Windows.Forms.ImageList(Me.components)
		Me.splitter = New System.Windows.Forms.Splitter
		Me.tb = New System.Windows.Forms.TabControl
		Me.tpSchema = New System.Windows.Forms.TabPage
		Me.tvS = New System.Windows.Forms.TreeView
		Me.tpSegment = New System.Windows.Forms.TabPage
		Me.lvS = New System.Windows.Forms.ListView
		Me.chDE = New System.Windows.Forms.ColumnHeader
		Me.chName = New System.Windows.Forms.ColumnHeader
		Me.chRequired = New System.Windows.Forms.ColumnHeader
		Me.chType = New System.Windows.Forms.ColumnHeader
		Me.chMin = New System.Windows.Forms.ColumnHeader
		Me.chMax = New System.Windows.Forms.ColumnHeader
		Me.chPadding = New System.Windows.Forms.ColumnHeader
		Me.tpHL = New System.Windows.Forms.TabPage
		Me.tvH = New System.Windows.Forms.TreeView
		Me.tb.SuspendLayout()
		Me.tpSchema.SuspendLayout()
		Me.tpSegment.SuspendLayout()
		Me.tpHL.SuspendLayout()
		Me.SuspendLayout()
		'
		'tvD
		'
		Me.tvD.Dock = System.Windows.Forms.DockStyle.Left
		Me.tvD.ImageList = Me.il
		Me.tvD.Name = "tvD"
		Me.tvD.SelectedImageIndex = 1
		Me.tvD.Size = New System.Drawing.Size(184, 310)
		Me.tvD.TabIndex = 0
		'
		'il
		'
		Me.il.ColorDepth = System.Windows.Forms.ColorDepth.Depth8Bit
		Me.il.ImageSize = New System.Drawing.Size(16, 16)
		Me.il.ImageStream = CType(resources.GetObject("il.ImageStream"), System.Windows.Forms.ImageListStreamer)
		Me.il.TransparentColor = System.Drawing.Color.Maroon
		'
		'splitter
		'
		Me.splitter.Location = New System.Drawing.Point(184, 0)
		Me.splitter.Name = "splitter"
		Me.splitter.Size = New System.Drawing.Size(4, 310)
		Me.splitter.TabIndex = 1
		Me.splitter.TabStop = False
		'
		'tb
		'
		Me.tb.Controls.AddRange(New System.Windows.Forms.Control() {Me.tpSchema, Me.tpSegment, Me.tpHL})
		Me.tb.Dock = System.Windows.Forms.DockStyle.Fill
		Me.tb.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.tb.ItemSize = New System.Drawing.Size(64, 28)
		Me.tb.Location = New System.Drawing.Point(188, 0)
		Me.tb.Name = "tb"
		Me.tb.Padding = New System.Drawing.Point(10, 2)
		Me.tb.SelectedIndex = 0
		Me.tb.Size = New System.Drawing.Size(340, 310)
		Me.tb.TabIndex = 2
		'
		'tpSchema
		'
		Me.tpSchema.Controls.AddRange(New System.Windows.Forms.Control() {Me.tvS})
		Me.tpSchema.Location = New System.Drawing.Point(4, 32)
		Me.tpSchema.Name = "tpSchema"
		Me.tpSchema.Size = New System.Drawing.Size(292, 274)
		Me.tpSchema.TabIndex = 0
		Me.tpSchema.Text = "Schema"
		'
		'tvS
		'
		Me.tvS.Dock = System.Windows.Forms.DockStyle.Fill
		Me.tvS.ImageList = Me.il
		Me.tvS.Name = "tvS"
		Me.tvS.SelectedImageIndex = 1
		Me.tvS.Size = New System.Drawing.Size(292, 274)
		Me.tvS.TabIndex = 0
		'
		'tpSegment
		'
		Me.tpSegment.Controls.AddRange(New System.Windows.Forms.Control() {Me.lvS})
		Me.tpSegment.Location = New System.Drawing.Point(4, 32)
		Me.tpSegment.Name = "tpSegment"
		Me.tpSegment.Size = New System.Drawing.Size(332, 274)
		Me.tpSegment.TabIndex = 1
		Me.tpSegment.Text = "Segment"
		'
		'lvS
		'
		Me.lvS.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.chDE, Me.chName, Me.chRequired, Me.chType, Me.chMin, Me.chMax, Me.chPadding})
		Me.lvS.Dock = System.Windows.Forms.DockStyle.Fill
		Me.lvS.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lvS.Name = "lvS"
		Me.lvS.Size = New System.Drawing.Size(332, 274)
		Me.lvS.TabIndex = 0
		Me.lvS.View = System.Windows.Forms.View.Details
		'
		'chDE
		'
		Me.chDE.Text = "DE"
		Me.chDE.Width = 29
		'
		'chName
		'
		Me.chName.Text = "Description"
		Me.chName.Width = 100
		'
		'chRequired
		'
		Me.chRequired.Text = "Required"
		Me.chRequired.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
		Me.chRequired.Width = 63
		'
		'chType
		'
		Me.chType.Text = "Type"
		Me.chType.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
		Me.chType.Width = 38
		'
		'chMin
		'
		Me.chMin.Text = "Min"
		Me.chMin.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
		Me.chMin.Width = 36
		'
		'chMax
		'
		Me.chMax.Text = "Max"
		Me.chMax.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
		Me.chMax.Width = 36
		'
		'chPadding
		'
		Me.chPadding.Text = ""
		'
		'tpHL
		'
		Me.tpHL.Controls.AddRange(New System.Windows.Forms.Control() {Me.tvH})
		Me.tpHL.Location = New System.Drawing.Point(4, 32)
		Me.tpHL.Name = "tpHL"
		Me.tpHL.Size = New System.Drawing.Size(292, 274)
		Me.tpHL.TabIndex = 2
		Me.tpHL.Text = "HL"
		'
		'tvH
		'
		Me.tvH.Dock = System.Windows.Forms.DockStyle.Fill
		Me.tvH.ImageList = Me.il
		Me.tvH.Name = "tvH"
		Me.tvH.SelectedImageIndex = 1
		Me.tvH.Size = New System.Drawing.Size(292, 274)
		Me.tvH.TabIndex = 0
		'
		'frmDocument
		'
		Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
		Me.ClientSize = New System.Drawing.Size(528, 310)
		Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.tb, Me.splitter, Me.tvD})
		Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
		Me.Name = "frmDocument"
		Me.Text = "frmDocument"
		Me.tb.ResumeLayout(False)
		Me.tpSchema.ResumeLayout(False)
		Me.tpSegment.ResumeLayout(False)
		Me.tpHL.ResumeLayout(False)
		Me.ResumeLayout(False)

	End Sub

End Class

End Namespace
