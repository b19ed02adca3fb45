Namespace Calvirix.HipaaViewer
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FMain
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FMain))
        Me.MenuStrip = New System.Windows.Forms.MenuStrip()
        Me.mnuFile = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFileOpen = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFileOpenSame = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuFilePrint = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFilePrintPreview = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFilePrintSetup = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFilePrintPageSetup = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFilePrinterFontSelection = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuFileExit = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuTools = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuToolsDborPrint = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuView = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuViewToolBar = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuViewStatusBar = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuViewDefaultWindowSize = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuViewCodesetLookup = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem3 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuViewOptions = New System.Windows.Forms.ToolStripMenuItem()
        Me.WindowsMenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.CascadeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TileVerticalToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TileHorizontalToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CloseAllToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ArrangeIconsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuHelp = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuHelpContents = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator8 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuHelpAbout = New System.Windows.Forms.ToolStripMenuItem()
        Me.tb = New System.Windows.Forms.ToolStrip()
        Me.tbbFileOpen = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.tbbPrint = New System.Windows.Forms.ToolStripButton()
        Me.tbbPrintPreview = New System.Windows.Forms.ToolStripButton()
        Me.tbSeparator = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripButton1 = New System.Windows.Forms.ToolStripButton()
        Me.sb = New System.Windows.Forms.StatusStrip()
        Me.sbpStatus = New System.Windows.Forms.ToolStripStatusLabel()
        Me.sbpDate = New System.Windows.Forms.ToolStripStatusLabel()
        Me.sbpTime = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.tmr = New System.Windows.Forms.Timer(Me.components)
        Me.MenuStrip.SuspendLayout()
        Me.tb.SuspendLayout()
        Me.sb.SuspendLayout()
        Me.SuspendLayout()
        '
        'MenuStrip
        '
        Me.MenuStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuFile, Me.mnuTools, Me.mnuView, Me.WindowsMenu, Me.mnuHelp})
        Me.MenuStrip.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip.MdiWindowListItem = Me.WindowsMenu
        Me.MenuStrip.Name = "MenuStrip"
        Me.MenuStrip.Size = New System.Drawing.Size(632, 24)
        Me.MenuStrip.TabIndex = 5
        Me.MenuStrip.Text = "MenuStrip"
        '
        'mnuFile
        '
        Me.mnuFile.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuFileOpen, Me.mnuFileOpenSame, Me.ToolStripSeparator3, Me.mnuFilePrint, Me.mnuFilePrintPreview, Me.mnuFilePrintSetup, Me.ToolStripSeparator5, Me.mnuFileExit})
        Me.mnuFile.ImageTransparentColor = System.Drawing.SystemColors.ActiveBorder
        Me.mnuFile.Name = "mnuFile"
        Me.mnuFile.Size = New System.Drawing.Size(35, 20)
        Me.mnuFile.Text = "&File"
        '
        'mnuFileOpen
        '
        Me.mnuFileOpen.Image = CType(resources.GetObject("mnuFileOpen.Image"), System.Drawing.Image)
        Me.mnuFileOpen.ImageTransparentColor = System.Drawing.Color.Black
        Me.mnuFileOpen.Name = "mnuFileOpen"
        Me.mnuFileOpen.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.O), System.Windows.Forms.Keys)
        Me.mnuFileOpen.Size = New System.Drawing.Size(261, 22)
        Me.mnuFileOpen.Text = "&Open ..."
        '
        'mnuFileOpenSame
        '
        Me.mnuFileOpenSame.Image = CType(resources.GetObject("mnuFileOpenSame.Image"), System.Drawing.Image)
        Me.mnuFileOpenSame.ImageTransparentColor = System.Drawing.Color.Black
        Me.mnuFileOpenSame.Name = "mnuFileOpenSame"
        Me.mnuFileOpenSame.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.D), System.Windows.Forms.Keys)
        Me.mnuFileOpenSame.Size = New System.Drawing.Size(261, 22)
        Me.mnuFileOpenSame.Text = "Open Same Type &Document ..."
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(258, 6)
        '
        'mnuFilePrint
        '
        Me.mnuFilePrint.Image = CType(resources.GetObject("mnuFilePrint.Image"), System.Drawing.Image)
        Me.mnuFilePrint.ImageTransparentColor = System.Drawing.Color.Black
        Me.mnuFilePrint.Name = "mnuFilePrint"
        Me.mnuFilePrint.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.P), System.Windows.Forms.Keys)
        Me.mnuFilePrint.Size = New System.Drawing.Size(261, 22)
        Me.mnuFilePrint.Text = "&Print ..."
        '
        'mnuFilePrintPreview
        '
        Me.mnuFilePrintPreview.Image = CType(resources.GetObject("mnuFilePrintPreview.Image"), System.Drawing.Image)
        Me.mnuFilePrintPreview.ImageTransparentColor = System.Drawing.Color.Black
        Me.mnuFilePrintPreview.Name = "mnuFilePrintPreview"
        Me.mnuFilePrintPreview.Size = New System.Drawing.Size(261, 22)
        Me.mnuFilePrintPreview.Text = "Print Pre&view"
        '
        'mnuFilePrintSetup
        '
        Me.mnuFilePrintSetup.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuFilePrintPageSetup, Me.mnuFilePrinterFontSelection})
        Me.mnuFilePrintSetup.Name = "mnuFilePrintSetup"
        Me.mnuFilePrintSetup.Size = New System.Drawing.Size(261, 22)
        Me.mnuFilePrintSetup.Text = "Print Setup"
        '
        'mnuFilePrintPageSetup
        '
        Me.mnuFilePrintPageSetup.Name = "mnuFilePrintPageSetup"
        Me.mnuFilePrintPageSetup.Size = New System.Drawing.Size(192, 22)
        Me.mnuFilePrintPageSetup.Text = "Page Setup ..."
        '
        'mnuFilePrinterFontSelection
        '
        Me.mnuFilePrinterFontSelection.Name = "mnuFilePrinterFontSelection"
        Me.mnuFilePrinterFontSelection.Size = New System.Drawing.Size(192, 22)
        Me.mnuFilePrinterFontSelection.Text = "Printer Font Selection ..."
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(258, 6)
        '
        'mnuFileExit
        '
        Me.mnuFileExit.Name = "mnuFileExit"
        Me.mnuFileExit.Size = New System.Drawing.Size(261, 22)
        Me.mnuFileExit.Text = "E&xit"
        '
        'mnuTools
        '
        Me.mnuTools.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuToolsDborPrint})
        Me.mnuTools.Name = "mnuTools"
        Me.mnuTools.Size = New System.Drawing.Size(44, 20)
        Me.mnuTools.Text = "&Tools"
        Me.mnuTools.Visible = False
        '
        'mnuToolsDborPrint
        '
        Me.mnuToolsDborPrint.Name = "mnuToolsDborPrint"
        Me.mnuToolsDborPrint.Size = New System.Drawing.Size(111, 22)
        Me.mnuToolsDborPrint.Text = "&Options"
        '
        'mnuView
        '
        Me.mnuView.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuViewToolBar, Me.mnuViewStatusBar, Me.ToolStripMenuItem2, Me.mnuViewDefaultWindowSize, Me.ToolStripMenuItem1, Me.mnuViewCodesetLookup, Me.ToolStripMenuItem3, Me.mnuViewOptions})
        Me.mnuView.Name = "mnuView"
        Me.mnuView.Size = New System.Drawing.Size(41, 20)
        Me.mnuView.Text = "&View"
        '
        'mnuViewToolBar
        '
        Me.mnuViewToolBar.Checked = True
        Me.mnuViewToolBar.CheckOnClick = True
        Me.mnuViewToolBar.CheckState = System.Windows.Forms.CheckState.Checked
        Me.mnuViewToolBar.Name = "mnuViewToolBar"
        Me.mnuViewToolBar.Size = New System.Drawing.Size(172, 22)
        Me.mnuViewToolBar.Text = "&Toolbar"
        '
        'mnuViewStatusBar
        '
        Me.mnuViewStatusBar.Checked = True
        Me.mnuViewStatusBar.CheckOnClick = True
        Me.mnuViewStatusBar.CheckState = System.Windows.Forms.CheckState.Checked
        Me.mnuViewStatusBar.Name = "mnuViewStatusBar"
        Me.mnuViewStatusBar.Size = New System.Drawing.Size(172, 22)
        Me.mnuViewStatusBar.Text = "&Status Bar"
        '
        'ToolStripMenuItem2
        '
        Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        Me.ToolStripMenuItem2.Size = New System.Drawing.Size(169, 6)
        '
        'mnuViewDefaultWindowSize
        '
        Me.mnuViewDefaultWindowSize.Name = "mnuViewDefaultWindowSize"
        Me.mnuViewDefaultWindowSize.Size = New System.Drawing.Size(172, 22)
        Me.mnuViewDefaultWindowSize.Text = "Default Window Size"
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(169, 6)
        '
        'mnuViewCodesetLookup
        '
        Me.mnuViewCodesetLookup.Name = "mnuViewCodesetLookup"
        Me.mnuViewCodesetLookup.Size = New System.Drawing.Size(172, 22)
        Me.mnuViewCodesetLookup.Text = "Codeset Lookup ..."
        '
        'ToolStripMenuItem3
        '
        Me.ToolStripMenuItem3.Name = "ToolStripMenuItem3"
        Me.ToolStripMenuItem3.Size = New System.Drawing.Size(169, 6)
        '
        'mnuViewOptions
        '
        Me.mnuViewOptions.Name = "mnuViewOptions"
        Me.mnuViewOptions.Size = New System.Drawing.Size(172, 22)
        Me.mnuViewOptions.Text = "Options ..."
        '
        'WindowsMenu
        '
        Me.WindowsMenu.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CascadeToolStripMenuItem, Me.TileVerticalToolStripMenuItem, Me.TileHorizontalToolStripMenuItem, Me.CloseAllToolStripMenuItem, Me.ArrangeIconsToolStripMenuItem})
        Me.WindowsMenu.Name = "WindowsMenu"
        Me.WindowsMenu.Size = New System.Drawing.Size(62, 20)
        Me.WindowsMenu.Text = "&Windows"
        '
        'CascadeToolStripMenuItem
        '
        Me.CascadeToolStripMenuItem.Name = "CascadeToolStripMenuItem"
        Me.CascadeToolStripMenuItem.Size = New System.Drawing.Size(142, 22)
        Me.CascadeToolStripMenuItem.Text = "&Cascade"
        '
        'TileVerticalToolStripMenuItem
        '
        Me.TileVerticalToolStripMenuItem.Name = "TileVerticalToolStripMenuItem"
        Me.TileVerticalToolStripMenuItem.Size = New System.Drawing.Size(142, 22)
        Me.TileVerticalToolStripMenuItem.Text = "Tile &Vertical"
        '
        'TileHorizontalToolStripMenuItem
        '
        Me.TileHorizontalToolStripMenuItem.Name = "TileHorizontalToolStripMenuItem"
        Me.TileHorizontalToolStripMenuItem.Size = New System.Drawing.Size(142, 22)
        Me.TileHorizontalToolStripMenuItem.Text = "Tile &Horizontal"
        '
        'CloseAllToolStripMenuItem
        '
        Me.CloseAllToolStripMenuItem.Name = "CloseAllToolStripMenuItem"
        Me.CloseAllToolStripMenuItem.Size = New System.Drawing.Size(142, 22)
        Me.CloseAllToolStripMenuItem.Text = "C&lose All"
        '
        'ArrangeIconsToolStripMenuItem
        '
        Me.ArrangeIconsToolStripMenuItem.Name = "ArrangeIconsToolStripMenuItem"
        Me.ArrangeIconsToolStripMenuItem.Size = New System.Drawing.Size(142, 22)
        Me.ArrangeIconsToolStripMenuItem.Text = "&Arrange Icons"
        '
        'mnuHelp
        '
        Me.mnuHelp.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuHelpContents, Me.ToolStripSeparator8, Me.mnuHelpAbout})
        Me.mnuHelp.Name = "mnuHelp"
        Me.mnuHelp.Size = New System.Drawing.Size(40, 20)
        Me.mnuHelp.Text = "&Help"
        '
        'mnuHelpContents
        '
        Me.mnuHelpContents.Name = "mnuHelpContents"
        Me.mnuHelpContents.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.F1), System.Windows.Forms.Keys)
        Me.mnuHelpContents.Size = New System.Drawing.Size(162, 22)
        Me.mnuHelpContents.Text = "&Contents"
        '
        'ToolStripSeparator8
        '
        Me.ToolStripSeparator8.Name = "ToolStripSeparator8"
        Me.ToolStripSeparator8.Size = New System.Drawing.Size(159, 6)
        '
        'mnuHelpAbout
        '
        Me.mnuHelpAbout.Name = "mnuHelpAbout"
        Me.mnuHelpAbout.Size = New System.Drawing.Size(162, 22)
        Me.mnuHelpAbout.Text = "&About ..."
        '
        'tb
        '
        Me.tb.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tbbFileOpen, Me.ToolStripSeparator1, Me.tbbPrint, Me.tbbPrintPreview, Me.tbSeparator, Me.ToolStripButton1})
        Me.tb.Location = New System.Drawing.Point(0, 24)
        Me.tb.Name = "tb"
        Me.tb.Size = New System.Drawing.Size(632, 25)
        Me.tb.TabIndex = 6
        '
        'tbbFileOpen
        '
        Me.tbbFileOpen.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tbbFileOpen.Image = CType(resources.GetObject("tbbFileOpen.Image"), System.Drawing.Image)
        Me.tbbFileOpen.ImageTransparentColor = System.Drawing.Color.Black
        Me.tbbFileOpen.Name = "tbbFileOpen"
        Me.tbbFileOpen.Size = New System.Drawing.Size(23, 22)
        Me.tbbFileOpen.Text = "Open"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 25)
        '
        'tbbPrint
        '
        Me.tbbPrint.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tbbPrint.Image = CType(resources.GetObject("tbbPrint.Image"), System.Drawing.Image)
        Me.tbbPrint.ImageTransparentColor = System.Drawing.Color.Black
        Me.tbbPrint.Name = "tbbPrint"
        Me.tbbPrint.Size = New System.Drawing.Size(23, 22)
        Me.tbbPrint.Text = "Print"
        '
        'tbbPrintPreview
        '
        Me.tbbPrintPreview.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tbbPrintPreview.Image = CType(resources.GetObject("tbbPrintPreview.Image"), System.Drawing.Image)
        Me.tbbPrintPreview.ImageTransparentColor = System.Drawing.Color.Black
        Me.tbbPrintPreview.Name = "tbbPrintPreview"
        Me.tbbPrintPreview.Size = New System.Drawing.Size(23, 22)
        Me.tbbPrintPreview.Text = "Print Preview"
        '
        'tbSeparator
        '
        Me.tbSeparator.Name = "tbSeparator"
        Me.tbSeparator.Size = New System.Drawing.Size(6, 25)
        '
        'ToolStripButton1
        '
        Me.ToolStripButton1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton1.Image = CType(resources.GetObject("ToolStripButton1.Image"), System.Drawing.Image)
        Me.ToolStripButton1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton1.Name = "ToolStripButton1"
        Me.ToolStripButton1.Size = New System.Drawing.Size(23, 22)
        Me.ToolStripButton1.Text = "ToolStripButton1"
        Me.ToolStripButton1.ToolTipText = "Set to Default Winodw Size"
        '
        'sb
        '
        Me.sb.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.sbpStatus, Me.sbpDate, Me.sbpTime})
        Me.sb.Location = New System.Drawing.Point(0, 431)
        Me.sb.Name = "sb"
        Me.sb.Size = New System.Drawing.Size(632, 22)
        Me.sb.TabIndex = 7
        Me.sb.Text = "Status"
        '
        'sbpStatus
        '
        Me.sbpStatus.Name = "sbpStatus"
        Me.sbpStatus.Size = New System.Drawing.Size(593, 17)
        Me.sbpStatus.Spring = True
        Me.sbpStatus.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'sbpDate
        '
        Me.sbpDate.BorderSides = CType((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.sbpDate.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.sbpDate.Name = "sbpDate"
        Me.sbpDate.Padding = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.sbpDate.Size = New System.Drawing.Size(12, 17)
        '
        'sbpTime
        '
        Me.sbpTime.BorderSides = CType((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.sbpTime.Name = "sbpTime"
        Me.sbpTime.Padding = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.sbpTime.Size = New System.Drawing.Size(12, 17)
        '
        'tmr
        '
        '
        'FMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(632, 453)
        Me.Controls.Add(Me.tb)
        Me.Controls.Add(Me.MenuStrip)
        Me.Controls.Add(Me.sb)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.IsMdiContainer = True
        Me.MainMenuStrip = Me.MenuStrip
        Me.Name = "FMain"
        Me.Text = "FMain"
        Me.MenuStrip.ResumeLayout(False)
        Me.MenuStrip.PerformLayout()
        Me.tb.ResumeLayout(False)
        Me.tb.PerformLayout()
        Me.sb.ResumeLayout(False)
        Me.sb.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents mnuHelpContents As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuHelp As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator8 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuHelpAbout As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ArrangeIconsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CloseAllToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents WindowsMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CascadeToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TileVerticalToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TileHorizontalToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuToolsDborPrint As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tbSeparator As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tbbPrintPreview As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolTip As System.Windows.Forms.ToolTip
    Friend WithEvents sbpStatus As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents sb As System.Windows.Forms.StatusStrip
    Friend WithEvents tbbPrint As System.Windows.Forms.ToolStripButton
    Friend WithEvents tb As System.Windows.Forms.ToolStrip
    Friend WithEvents tbbFileOpen As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuFilePrintPreview As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFilePrint As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFileExit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuFilePrintSetup As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFile As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFileOpen As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MenuStrip As System.Windows.Forms.MenuStrip
    Friend WithEvents mnuView As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuViewToolBar As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuViewStatusBar As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuTools As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFileOpenSame As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFilePrintPageSetup As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFilePrinterFontSelection As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuViewOptions As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuViewDefaultWindowSize As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuViewCodesetLookup As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripMenuItem3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripButton1 As System.Windows.Forms.ToolStripButton
    Friend WithEvents tmr As System.Windows.Forms.Timer
    Friend WithEvents sbpDate As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents sbpTime As System.Windows.Forms.ToolStripStatusLabel

End Class
End Namespace
