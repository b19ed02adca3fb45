Namespace Calvirix.HipaaViewer
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FDoc
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FDoc))
        Me.SplitContainer = New System.Windows.Forms.SplitContainer()
        Me.tvD = New System.Windows.Forms.TreeView()
        Me.il = New System.Windows.Forms.ImageList(Me.components)
        Me.tb = New System.Windows.Forms.TabControl()
        Me.tpSchema = New System.Windows.Forms.TabPage()
        Me.tvS = New System.Windows.Forms.TreeView()
        Me.tpDE = New System.Windows.Forms.TabPage()
        Me.lvCDe = New System.Windows.Forms.ListView()
        Me.colN = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.colData = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.colDescription = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.colRequired = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.colType = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.colMin = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.colMax = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.colBlank = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.tpSegment = New System.Windows.Forms.TabPage()
        Me.lvS = New System.Windows.Forms.ListView()
        Me.chDE = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.chName = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.chRequired = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.chType = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.chMin = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.chMax = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.chPadding = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.tpHL = New System.Windows.Forms.TabPage()
        Me.tvH = New System.Windows.Forms.TreeView()
        Me.SplitContainer.Panel1.SuspendLayout()
        Me.SplitContainer.Panel2.SuspendLayout()
        Me.SplitContainer.SuspendLayout()
        Me.tb.SuspendLayout()
        Me.tpSchema.SuspendLayout()
        Me.tpDE.SuspendLayout()
        Me.tpSegment.SuspendLayout()
        Me.tpHL.SuspendLayout()
        Me.SuspendLayout()
        '
        'SplitContainer
        '
        Me.SplitContainer.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer.Name = "SplitContainer"
        '
        'SplitContainer.Panel1
        '
        Me.SplitContainer.Panel1.Controls.Add(Me.tvD)
        Me.SplitContainer.Panel1MinSize = 50
        '
        'SplitContainer.Panel2
        '
        Me.SplitContainer.Panel2.Controls.Add(Me.tb)
        Me.SplitContainer.Panel2MinSize = 50
        Me.SplitContainer.Size = New System.Drawing.Size(633, 432)
        Me.SplitContainer.SplitterDistance = 239
        Me.SplitContainer.TabIndex = 0
        '
        'tvD
        '
        Me.tvD.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tvD.ImageIndex = 1
        Me.tvD.ImageList = Me.il
        Me.tvD.Location = New System.Drawing.Point(0, 0)
        Me.tvD.Name = "tvD"
        Me.tvD.SelectedImageIndex = 1
        Me.tvD.Size = New System.Drawing.Size(239, 432)
        Me.tvD.TabIndex = 1
        '
        'il
        '
        Me.il.ImageStream = CType(resources.GetObject("il.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.il.TransparentColor = System.Drawing.Color.Maroon
        Me.il.Images.SetKeyName(0, "error")
        Me.il.Images.SetKeyName(1, "closed")
        Me.il.Images.SetKeyName(2, "open")
        Me.il.Images.SetKeyName(3, "closedschema")
        Me.il.Images.SetKeyName(4, "openschema")
        Me.il.Images.SetKeyName(5, "de")
        Me.il.Images.SetKeyName(6, "deoptional")
        Me.il.Images.SetKeyName(7, "derelational")
        Me.il.Images.SetKeyName(8, "denotused")
        Me.il.Images.SetKeyName(9, "deunknown")
        Me.il.Images.SetKeyName(10, "closeddata")
        Me.il.Images.SetKeyName(11, "opendata")
        Me.il.Images.SetKeyName(12, "dde")
        Me.il.Images.SetKeyName(13, "ddeoptional")
        Me.il.Images.SetKeyName(14, "dderelational")
        Me.il.Images.SetKeyName(15, "ddenotused")
        Me.il.Images.SetKeyName(16, "ddeunknown")
        Me.il.Images.SetKeyName(17, "nullsegment")
        '
        'tb
        '
        Me.tb.Controls.Add(Me.tpSchema)
        Me.tb.Controls.Add(Me.tpDE)
        Me.tb.Controls.Add(Me.tpSegment)
        Me.tb.Controls.Add(Me.tpHL)
        Me.tb.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tb.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tb.ItemSize = New System.Drawing.Size(64, 28)
        Me.tb.Location = New System.Drawing.Point(0, 0)
        Me.tb.Name = "tb"
        Me.tb.Padding = New System.Drawing.Point(10, 2)
        Me.tb.SelectedIndex = 0
        Me.tb.Size = New System.Drawing.Size(390, 432)
        Me.tb.TabIndex = 3
        '
        'tpSchema
        '
        Me.tpSchema.Controls.Add(Me.tvS)
        Me.tpSchema.Location = New System.Drawing.Point(4, 32)
        Me.tpSchema.Name = "tpSchema"
        Me.tpSchema.Size = New System.Drawing.Size(382, 396)
        Me.tpSchema.TabIndex = 0
        Me.tpSchema.Text = "Schema"
        Me.tpSchema.UseVisualStyleBackColor = True
        '
        'tvS
        '
        Me.tvS.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tvS.ImageIndex = 1
        Me.tvS.ImageList = Me.il
        Me.tvS.Location = New System.Drawing.Point(0, 0)
        Me.tvS.Name = "tvS"
        Me.tvS.SelectedImageIndex = 1
        Me.tvS.Size = New System.Drawing.Size(382, 396)
        Me.tvS.TabIndex = 0
        '
        'tpDE
        '
        Me.tpDE.Controls.Add(Me.lvCDe)
        Me.tpDE.Location = New System.Drawing.Point(4, 32)
        Me.tpDE.Name = "tpDE"
        Me.tpDE.Padding = New System.Windows.Forms.Padding(3)
        Me.tpDE.Size = New System.Drawing.Size(381, 396)
        Me.tpDE.TabIndex = 3
        Me.tpDE.Text = "Data Element"
        Me.tpDE.UseVisualStyleBackColor = True
        '
        'lvCDe
        '
        Me.lvCDe.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.colN, Me.colData, Me.colDescription, Me.colRequired, Me.colType, Me.colMin, Me.colMax, Me.colBlank})
        Me.lvCDe.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lvCDe.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lvCDe.Location = New System.Drawing.Point(3, 3)
        Me.lvCDe.Name = "lvCDe"
        Me.lvCDe.Size = New System.Drawing.Size(375, 390)
        Me.lvCDe.TabIndex = 1
        Me.lvCDe.UseCompatibleStateImageBehavior = False
        Me.lvCDe.View = System.Windows.Forms.View.Details
        '
        'colN
        '
        Me.colN.Text = "n"
        Me.colN.Width = 30
        '
        'colData
        '
        Me.colData.Text = "Data"
        Me.colData.Width = 45
        '
        'colDescription
        '
        Me.colDescription.Text = "Description"
        Me.colDescription.Width = 180
        '
        'colRequired
        '
        Me.colRequired.Text = "Required"
        Me.colRequired.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.colRequired.Width = 63
        '
        'colType
        '
        Me.colType.Text = "Type"
        Me.colType.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.colType.Width = 53
        '
        'colMin
        '
        Me.colMin.Text = "Min"
        Me.colMin.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.colMin.Width = 40
        '
        'colMax
        '
        Me.colMax.Text = "Max"
        Me.colMax.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.colMax.Width = 47
        '
        'colBlank
        '
        Me.colBlank.Text = ""
        '
        'tpSegment
        '
        Me.tpSegment.Controls.Add(Me.lvS)
        Me.tpSegment.Location = New System.Drawing.Point(4, 32)
        Me.tpSegment.Name = "tpSegment"
        Me.tpSegment.Size = New System.Drawing.Size(381, 396)
        Me.tpSegment.TabIndex = 1
        Me.tpSegment.Text = "Segment"
        Me.tpSegment.UseVisualStyleBackColor = True
        '
        'lvS
        '
        Me.lvS.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.chDE, Me.chName, Me.chRequired, Me.chType, Me.chMin, Me.chMax, Me.chPadding})
        Me.lvS.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lvS.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lvS.Location = New System.Drawing.Point(0, 0)
        Me.lvS.Name = "lvS"
        Me.lvS.Size = New System.Drawing.Size(381, 396)
        Me.lvS.TabIndex = 0
        Me.lvS.UseCompatibleStateImageBehavior = False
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
        Me.chRequired.Text = "Usage"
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
        Me.tpHL.Controls.Add(Me.tvH)
        Me.tpHL.Location = New System.Drawing.Point(4, 32)
        Me.tpHL.Name = "tpHL"
        Me.tpHL.Size = New System.Drawing.Size(381, 396)
        Me.tpHL.TabIndex = 2
        Me.tpHL.Text = "HL"
        Me.tpHL.UseVisualStyleBackColor = True
        '
        'tvH
        '
        Me.tvH.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tvH.ImageIndex = 1
        Me.tvH.ImageList = Me.il
        Me.tvH.Location = New System.Drawing.Point(0, 0)
        Me.tvH.Name = "tvH"
        Me.tvH.SelectedImageKey = "closed"
        Me.tvH.Size = New System.Drawing.Size(381, 396)
        Me.tvH.TabIndex = 0
        '
        'FDoc
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(633, 432)
        Me.Controls.Add(Me.SplitContainer)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "FDoc"
        Me.Text = "FDoc"
        Me.SplitContainer.Panel1.ResumeLayout(False)
        Me.SplitContainer.Panel2.ResumeLayout(False)
        Me.SplitContainer.ResumeLayout(False)
        Me.tb.ResumeLayout(False)
        Me.tpSchema.ResumeLayout(False)
        Me.tpDE.ResumeLayout(False)
        Me.tpSegment.ResumeLayout(False)
        Me.tpHL.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents SplitContainer As System.Windows.Forms.SplitContainer
    Friend WithEvents il As System.Windows.Forms.ImageList
    Friend WithEvents tb As System.Windows.Forms.TabControl
    Friend WithEvents tpSchema As System.Windows.Forms.TabPage
    Friend WithEvents tvS As System.Windows.Forms.TreeView
    Friend WithEvents tpSegment As System.Windows.Forms.TabPage
    Friend WithEvents lvS As System.Windows.Forms.ListView
    Friend WithEvents chDE As System.Windows.Forms.ColumnHeader
    Friend WithEvents chName As System.Windows.Forms.ColumnHeader
    Friend WithEvents chRequired As System.Windows.Forms.ColumnHeader
    Friend WithEvents chType As System.Windows.Forms.ColumnHeader
    Friend WithEvents chMin As System.Windows.Forms.ColumnHeader
    Friend WithEvents chMax As System.Windows.Forms.ColumnHeader
    Friend WithEvents chPadding As System.Windows.Forms.ColumnHeader
    Friend WithEvents tpHL As System.Windows.Forms.TabPage
    Friend WithEvents tvH As System.Windows.Forms.TreeView
    Friend WithEvents tvD As System.Windows.Forms.TreeView
    Friend WithEvents tpDE As System.Windows.Forms.TabPage
    Friend WithEvents lvCDe As System.Windows.Forms.ListView
    Friend WithEvents colData As System.Windows.Forms.ColumnHeader
    Friend WithEvents colDescription As System.Windows.Forms.ColumnHeader
    Friend WithEvents colRequired As System.Windows.Forms.ColumnHeader
    Friend WithEvents colType As System.Windows.Forms.ColumnHeader
    Friend WithEvents colMin As System.Windows.Forms.ColumnHeader
    Friend WithEvents colMax As System.Windows.Forms.ColumnHeader
    Friend WithEvents colBlank As System.Windows.Forms.ColumnHeader
    Friend WithEvents colN As System.Windows.Forms.ColumnHeader
End Class
End Namespace
