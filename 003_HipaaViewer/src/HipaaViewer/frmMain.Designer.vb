Namespace HipaaViewer
Partial Class frmMain
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    Friend WithEvents tb As System.Windows.Forms.ToolBar
    Friend WithEvents mnuHelpContents As System.Windows.Forms.MenuItem
    Friend WithEvents mnuViewDefaultWinSize As System.Windows.Forms.MenuItem
    Friend WithEvents ToolBarButton1 As System.Windows.Forms.ToolBarButton
    Friend WithEvents il As System.Windows.Forms.ImageList
    Friend WithEvents mnuFileOpen As System.Windows.Forms.MenuItem
    Friend WithEvents mnuFile As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem1 As System.Windows.Forms.MenuItem
    Friend WithEvents sb As System.Windows.Forms.StatusBar
    Friend WithEvents mnuFileExit As System.Windows.Forms.MenuItem
    Friend WithEvents mnuFileBar2 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuFileBar1 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuMain As System.Windows.Forms.MainMenu
    Friend WithEvents tbbFileOpen As System.Windows.Forms.ToolBarButton
    Friend WithEvents mnuView As System.Windows.Forms.MenuItem
    Friend WithEvents mnuHelp As System.Windows.Forms.MenuItem
    Friend WithEvents mnuHelpAbout As System.Windows.Forms.MenuItem
    Friend WithEvents mnuViewToolBar As System.Windows.Forms.MenuItem
    Friend WithEvents mnuViewStatusBar As System.Windows.Forms.MenuItem
    Friend WithEvents mnuWindowBar1 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuWindow As System.Windows.Forms.MenuItem
    Friend WithEvents mnuWindowCascade As System.Windows.Forms.MenuItem
    Friend WithEvents mnuWindowHorizontal As System.Windows.Forms.MenuItem
    Friend WithEvents mnuWindowVertical As System.Windows.Forms.MenuItem
    Friend WithEvents mnuWindowArrangeIcons As System.Windows.Forms.MenuItem
    Friend WithEvents mnuViewBar1 As System.Windows.Forms.MenuItem
    Friend WithEvents sbpStatus As System.Windows.Forms.StatusBarPanel
    Friend WithEvents sbpDate As System.Windows.Forms.StatusBarPanel
    Friend WithEvents sbpTime As System.Windows.Forms.StatusBarPanel
    Friend WithEvents tmr As System.Windows.Forms.Timer
    Friend WithEvents mnuFileOpenDoc As System.Windows.Forms.MenuItem
    Friend WithEvents mnuViewOptions As System.Windows.Forms.MenuItem
    Friend WithEvents tbbDefaultWindow As System.Windows.Forms.ToolBarButton
    Friend WithEvents mnuWindowsList As System.Windows.Forms.MenuItem

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmMain))
        Me.mnuMain = New System.Windows.Forms.MainMenu
        Me.mnuFile = New System.Windows.Forms.MenuItem
        Me.mnuFileOpen = New System.Windows.Forms.MenuItem
        Me.mnuFileBar1 = New System.Windows.Forms.MenuItem
        Me.mnuFileOpenDoc = New System.Windows.Forms.MenuItem
        Me.mnuFileBar2 = New System.Windows.Forms.MenuItem
        Me.mnuFileExit = New System.Windows.Forms.MenuItem
        Me.mnuView = New System.Windows.Forms.MenuItem
        Me.mnuViewToolBar = New System.Windows.Forms.MenuItem
        Me.mnuViewStatusBar = New System.Windows.Forms.MenuItem
        Me.mnuViewBar1 = New System.Windows.Forms.MenuItem
        Me.mnuViewDefaultWinSize = New System.Windows.Forms.MenuItem
        Me.MenuItem1 = New System.Windows.Forms.MenuItem
        Me.mnuViewOptions = New System.Windows.Forms.MenuItem
        Me.mnuWindow = New System.Windows.Forms.MenuItem
        Me.mnuWindowCascade = New System.Windows.Forms.MenuItem
        Me.mnuWindowHorizontal = New System.Windows.Forms.MenuItem
        Me.mnuWindowVertical = New System.Windows.Forms.MenuItem
        Me.mnuWindowArrangeIcons = New System.Windows.Forms.MenuItem
        Me.mnuWindowBar1 = New System.Windows.Forms.MenuItem
        Me.mnuWindowsList = New System.Windows.Forms.MenuItem
        Me.mnuHelp = New System.Windows.Forms.MenuItem
        Me.mnuHelpContents = New System.Windows.Forms.MenuItem
        Me.mnuHelpAbout = New System.Windows.Forms.MenuItem
        Me.sb = New System.Windows.Forms.StatusBar
        Me.sbpStatus = New System.Windows.Forms.StatusBarPanel
        Me.sbpDate = New System.Windows.Forms.StatusBarPanel
        Me.sbpTime = New System.Windows.Forms.StatusBarPanel
        Me.tb = New System.Windows.Forms.ToolBar
        Me.tbbFileOpen = New System.Windows.Forms.ToolBarButton
        Me.ToolBarButton1 = New System.Windows.Forms.ToolBarButton
        Me.tbbDefaultWindow = New System.Windows.Forms.ToolBarButton
        Me.il = New System.Windows.Forms.ImageList(Me.components)
        Me.tmr = New System.Windows.Forms.Timer(Me.components)
        CType(Me.sbpStatus, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbpDate, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.sbpTime, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'mnuMain
        '
        Me.mnuMain.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuFile, Me.mnuView, Me.mnuWindow, Me.mnuHelp})
        '
        'mnuFile
        '
        Me.mnuFile.Index = 0
        Me.mnuFile.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuFileOpen, Me.mnuFileBar1, Me.mnuFileOpenDoc, Me.mnuFileBar2, Me.mnuFileExit})
        Me.mnuFile.Text = "&File"
        '
        'mnuFileOpen
        '
        Me.mnuFileOpen.Index = 0
        Me.mnuFileOpen.Shortcut = System.Windows.Forms.Shortcut.CtrlO
        Me.mnuFileOpen.Text = "&Open ..."
        '
        'mnuFileBar1
        '
        Me.mnuFileBar1.Index = 1
        Me.mnuFileBar1.Text = "-"
        '
        'mnuFileOpenDoc
        '
        Me.mnuFileOpenDoc.Index = 2
        Me.mnuFileOpenDoc.Shortcut = System.Windows.Forms.Shortcut.CtrlD
        Me.mnuFileOpenDoc.Text = "Open Same Type Document ..."
        '
        'mnuFileBar2
        '
        Me.mnuFileBar2.Index = 3
        Me.mnuFileBar2.Text = "-"
        '
        'mnuFileExit
        '
        Me.mnuFileExit.Index = 4
        Me.mnuFileExit.Shortcut = System.Windows.Forms.Shortcut.CtrlX
        Me.mnuFileExit.Text = "&Exit"
        '
        'mnuView
        '
        Me.mnuView.Index = 1
        Me.mnuView.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuViewToolBar, Me.mnuViewStatusBar, Me.mnuViewBar1, Me.mnuViewDefaultWinSize, Me.MenuItem1, Me.mnuViewOptions})
        Me.mnuView.Text = "View"
        '
        'mnuViewToolBar
        '
        Me.mnuViewToolBar.Index = 0
        Me.mnuViewToolBar.Text = "&Tool Bar"
        '
        'mnuViewStatusBar
        '
        Me.mnuViewStatusBar.Index = 1
        Me.mnuViewStatusBar.Text = "&Status Bar"
        '
        'mnuViewBar1
        '
        Me.mnuViewBar1.Index = 2
        Me.mnuViewBar1.Text = "-"
        '
        'mnuViewDefaultWinSize
        '
        Me.mnuViewDefaultWinSize.Index = 3
        Me.mnuViewDefaultWinSize.Text = "Default Window Size"
        '
        'MenuItem1
        '
        Me.MenuItem1.Index = 4
        Me.MenuItem1.Text = "-"
        '
        'mnuViewOptions
        '
        Me.mnuViewOptions.Index = 5
        Me.mnuViewOptions.Text = "Options..."
        '
        'mnuWindow
        '
        Me.mnuWindow.Index = 2
        Me.mnuWindow.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuWindowCascade, Me.mnuWindowHorizontal, Me.mnuWindowVertical, Me.mnuWindowArrangeIcons, Me.mnuWindowBar1, Me.mnuWindowsList})
        Me.mnuWindow.Text = "&Window"
        '
        'mnuWindowCascade
        '
        Me.mnuWindowCascade.Index = 0
        Me.mnuWindowCascade.Text = "Cascade"
        '
        'mnuWindowHorizontal
        '
        Me.mnuWindowHorizontal.Index = 1
        Me.mnuWindowHorizontal.Text = "Tile Horizontal"
        '
        'mnuWindowVertical
        '
        Me.mnuWindowVertical.Index = 2
        Me.mnuWindowVertical.Text = "Tile Vertical"
        '
        'mnuWindowArrangeIcons
        '
        Me.mnuWindowArrangeIcons.Index = 3
        Me.mnuWindowArrangeIcons.Text = "Arrange Icons"
        '
        'mnuWindowBar1
        '
        Me.mnuWindowBar1.Index = 4
        Me.mnuWindowBar1.Text = "-"
        '
        'mnuWindowsList
        '
        Me.mnuWindowsList.Index = 5
        Me.mnuWindowsList.MdiList = True
        Me.mnuWindowsList.Text = "Windows"
        '
        'mnuHelp
        '
        Me.mnuHelp.Index = 3
        Me.mnuHelp.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuHelpContents, Me.mnuHelpAbout})
        Me.mnuHelp.Text = "&Help"
        '
        'mnuHelpContents
        '
        Me.mnuHelpContents.Index = 0
        Me.mnuHelpContents.Text = "Contents ..."
        '
        'mnuHelpAbout
        '
        Me.mnuHelpAbout.Index = 1
        Me.mnuHelpAbout.Text = "&About ..."
        '
        'sb
        '
        Me.sb.Location = New System.Drawing.Point(0, 370)
        Me.sb.Name = "sb"
        Me.sb.Panels.AddRange(New System.Windows.Forms.StatusBarPanel() {Me.sbpStatus, Me.sbpDate, Me.sbpTime})
        Me.sb.ShowPanels = True
        Me.sb.Size = New System.Drawing.Size(613, 19)
        Me.sb.SizingGrip = False
        Me.sb.TabIndex = 2
        '
        'sbpStatus
        '
        Me.sbpStatus.AutoSize = System.Windows.Forms.StatusBarPanelAutoSize.Spring
        Me.sbpStatus.Width = 593
        '
        'sbpDate
        '
        Me.sbpDate.AutoSize = System.Windows.Forms.StatusBarPanelAutoSize.Contents
        Me.sbpDate.Width = 10
        '
        'sbpTime
        '
        Me.sbpTime.AutoSize = System.Windows.Forms.StatusBarPanelAutoSize.Contents
        Me.sbpTime.Width = 10
        '
        'tb
        '
        Me.tb.Appearance = System.Windows.Forms.ToolBarAppearance.Flat
        Me.tb.Buttons.AddRange(New System.Windows.Forms.ToolBarButton() {Me.tbbFileOpen, Me.ToolBarButton1, Me.tbbDefaultWindow})
        Me.tb.ButtonSize = New System.Drawing.Size(24, 24)
        Me.tb.DropDownArrows = True
        Me.tb.ImageList = Me.il
        Me.tb.Name = "tb"
        Me.tb.ShowToolTips = True
        Me.tb.Size = New System.Drawing.Size(613, 25)
        Me.tb.TabIndex = 4
        '
        'tbbFileOpen
        '
        Me.tbbFileOpen.ImageIndex = 0
        '
        'ToolBarButton1
        '
        Me.ToolBarButton1.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
        '
        'tbbDefaultWindow
        '
        Me.tbbDefaultWindow.ImageIndex = 1
        '
        'il
        '
        Me.il.ColorDepth = System.Windows.Forms.ColorDepth.Depth8Bit
        Me.il.ImageSize = New System.Drawing.Size(16, 16)
        Me.il.ImageStream = CType(resources.GetObject("il.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.il.TransparentColor = System.Drawing.Color.Maroon
        '
        'tmr
        '
        Me.tmr.Enabled = True
        Me.tmr.Interval = 5000
        '
        'frmMain
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(613, 389)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.tb, Me.sb})
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.IsMdiContainer = True
        Me.Menu = Me.mnuMain
        Me.Name = "frmMain"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "HIPAA Document Viewer"
        CType(Me.sbpStatus, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbpDate, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.sbpTime, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
End Namespace
