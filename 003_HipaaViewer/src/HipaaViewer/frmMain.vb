' Main MDI window of a viewer for HIPAA EDI documents. It picks an EDI file, checks it with
' clsGuessDoc, asks for a schema, and opens each pair in a frmDocument child. Settings flow
' through the shared frmOptions instance moOptions and through goRegistry: the constructor
' restores dialogs and bounds, OnLoad applies the bounds stored in moOptions, and closing writes
' them back. A timer counts mnTicks down from 28800, and once it reaches zero the two File menu
' open commands refuse to run. Option changes reach the active child through RefreshView here, or
' through the child's own RefreshView when the options form raises Apply.
Option Strict On
Option Explicit On

Imports System.ComponentModel

Namespace HipaaViewer
Public Class frmMain

    ''' <summary>
    ''' InitForm must follow InitializeComponent so it works on controls and properties the designer
    ''' has already set up.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        InitForm()
    End Sub

    ''' <summary>
    ''' Declared WithEvents so moOptions_Apply can handle its Apply event. One instance lives as
    ''' long as the form and carries delimiters, fonts, colors and window bounds.
    ''' </summary>
    Public WithEvents moOptions As frmOptions
    ''' <summary>
    ''' Its custom colors are restored from goRegistry in InitForm and written back in UninitForm.
    ''' </summary>
    Public moColor As System.Windows.Forms.ColorDialog
    Public moFont As System.Windows.Forms.FontDialog
    Public moOpenFile As System.Windows.Forms.OpenFileDialog
    ''' <summary>
    ''' Session countdown; zero means expired, and the File menu open commands check it first.
    ''' </summary>
    Private mnTicks As Integer

    ''' <summary>
    ''' The Location and Size set here from goRegistry are replaced later in OnLoad by the bounds
    ''' held in moOptions.
    ''' </summary>
    Private Sub InitForm()
        moOptions = New frmOptions
        Me.Location = goRegistry.Location
        Me.Size = goRegistry.Size
        Me.moColor = New ColorDialog
        goRegistry.RestoreColorDialog(Me.moColor)
        Me.moFont = New FontDialog
        Me.moOpenFile = New OpenFileDialog
        ' 8 * 60 * 60 = 28800 ticks; timer ticks lower it, and the guards in the tick code keep it
        ' from going below zero.
        Me.mnTicks = 8 * 60 * 60
    End Sub

    ''' <summary>
    ''' Called from the Closing handler. Bounds are copied into moOptions before SaveConfiguration,
    ''' so the saved configuration holds the current window size and position.
    ''' </summary>
    Private Sub UninitForm()
        goRegistry.SaveColorDialog(Me.moColor)
        With moOptions
            .ViewerSize = Me.Size
            .ViewerLocation = Me.Location
        End With
        moOptions.SaveConfiguration()
    End Sub

    Private Sub MenuFileOpen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFileOpen.Click
        If mnTicks = 0 Then
            MsgBox("Current session expired.  Please exit this program.", MsgBoxStyle.OKOnly Or MsgBoxStyle.Exclamation)
            Exit Sub
        End If
        Call Me.DoFileOpen()
    End Sub

    Private Sub mnuFileOpenDoc_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFileOpenDoc.Click
        If mnTicks = 0 Then
            MsgBox("Current session expired.  Please exit this program.", MsgBoxStyle.OKOnly Or MsgBoxStyle.Exclamation)
            Exit Sub
        End If
        Call Me.DoFileOpenSame()
    End Sub

    ''' <summary>
    ''' Closing the window runs the Closing handler, so UninitForm saves the settings.
    ''' </summary>
    Private Sub MenuFileExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFileExit.Click
        Me.Close()
    End Sub

    Private Sub MenuWindowCascade_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuWindowCascade.Click
        Me.LayoutMdi(MdiLayout.Cascade)
    End Sub

    Private Sub MenuWindowVertical_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuWindowVertical.Click
        Me.LayoutMdi(MdiLayout.TileVertical)
    End Sub

    Private Sub MenuWindowHorizontal_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuWindowHorizontal.Click
        Me.LayoutMdi(MdiLayout.TileHorizontal)
    End Sub

    Private Sub MenuWindowArrangeIcons_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuWindowArrangeIcons.Click
        Me.LayoutMdi(MdiLayout.ArrangeIcons)
    End Sub

    ''' <summary>
    ''' DocFile picks and checks the EDI file, FOpenSchema picks a schema, and a new frmDocument
    ''' child gets both; cancelling either dialog leaves the window unchanged.
    ''' </summary>
    Private Sub DoFileOpen()
        Dim sEdi As String
        sEdi = DocFile()
        If sEdi.Length > 0 Then
            Dim oSchema As New FOpenSchema
            Dim oDoc As frmDocument
            Dim sSch As String
            Dim pt As Point

            oSchema.ShowDialog()

            If oSchema.DialogResult = DialogResult.OK Then
                ' Takes the text of the first selected list item as the schema name.
                sSch = oSchema.lv.SelectedItems.Item(0).Text

                ' New children cascade: with an active child at (100, 50), the new one is placed
                ' at (130, 80); with no child it goes to (0, 0).
                pt = New Point(0, 0)
                If Me.ActiveMdiChild IsNot Nothing Then
                    pt.X = Me.ActiveMdiChild.Location.X + 30
                    pt.Y = Me.ActiveMdiChild.Location.Y + 30
                End If

                oDoc = New frmDocument(sEdi, sSch)
                oDoc.MdiParent = Me
                oDoc.Show()
                ' Set after Show so this position replaces the one Show assigns.
                oDoc.Location = pt

                ' The new child is now active, so RefreshView applies the current fonts and colors
                ' to it.
                RefreshView()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Loads another EDI file into the active document window, which keeps the schema it already
    ''' has.
    ''' </summary>
    Private Sub DoFileOpenSame()
        Dim sEdi As String
        If Me.ActiveMdiChild Is Nothing Then
            MsgBox("There is no schema file opened.", MsgBoxStyle.OKOnly Or MsgBoxStyle.Information)
            Exit Sub
        End If

        sEdi = DocFile()
        If sEdi.Length > 0 Then
            Dim oDoc As frmDocument
            oDoc = CType(Me.ActiveMdiChild, frmDocument)
            oDoc.OpenFile(sEdi)
        End If
    End Sub

    ''' <summary>
    ''' Returns the chosen path, or an empty string when the dialog is cancelled or clsGuessDoc
    ''' rejects the file; callers test Length &gt; 0.
    ''' </summary>
    Private Function DocFile() As String
        Dim sEdi As String = ""
        Dim sRet As String
        Dim sDelimiter, sSelimiter As String

        With Me.moOpenFile
            .Filter = MakeOpenFileFilter()
            .CheckFileExists = True
            .CheckPathExists = True
            .DereferenceLinks = True
            If .ShowDialog <> DialogResult.OK Then
                Return ""
            End If
            sEdi = .FileName
        End With

        ' A non-empty result is an error text shown to the user. On an empty result, the delimiter
        ' values left in sDelimiter and sSelimiter are stored on moOptions.
        sRet = clsGuessDoc.gfEdiFile(sEdi, sDelimiter, sSelimiter)

        If sRet.Length > 0 Then
            MsgBox("This is not a HIPAA document." & vbCrLf & vbCrLf & sRet, MsgBoxStyle.OKOnly Or MsgBoxStyle.Information)
            Return ""
        End If

        moOptions.sDelimiter = sDelimiter
        moOptions.sSelimiter = sSelimiter

        Return sEdi
    End Function

    Private Sub tb_ButtonClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ToolBarButtonClickEventArgs) Handles tb.ButtonClick
        ' Buttons are told apart by position: index 0 opens a file, index 2 restores the default
        ' size, and index 1 does nothing here.
        Select Case Me.tb.Buttons.IndexOf(e.Button)
            Case 0
                DoFileOpen()

            Case 1

            Case 2
                SetDefaultWindowSize()

        End Select
    End Sub

    Private Sub mnuViewToolBar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuViewToolBar.Click
        ' The check mark and the visibility are flipped separately; they stay matched because
        ' OnLoad sets both to true.
        Me.mnuViewToolBar.Checked = Not Me.mnuViewToolBar.Checked
        Me.tb.Visible = Not Me.tb.Visible
    End Sub

    Private Sub mnuViewStatusBar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuViewStatusBar.Click
        Me.mnuViewStatusBar.Checked = Not Me.mnuViewStatusBar.Checked
        Me.sb.Visible = Not Me.sb.Visible
    End Sub

    ''' <summary>
    ''' Runs after the constructor, so the moOptions bounds win over those InitForm read from
    ''' goRegistry.
    ''' </summary>
    Protected Overrides Sub OnLoad(ByVal e As System.EventArgs)
        With moOptions
            Me.Size = New Size(.ViewerSize.Width, .ViewerSize.Height)
            Me.Location = .ViewerLocation
        End With

        Me.mnuViewToolBar.Checked = True
        Me.mnuViewStatusBar.Checked = True
        Me.sb.Visible = True
        Me.tb.Visible = True
        Me.UpdateStatusBar()
    End Sub

    Private Sub mnuViewOptions_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuViewOptions.Click
        If moOptions.ShowDialog = DialogResult.OK Then
            RefreshView()
        End If
    End Sub

    ''' <summary>
    ''' Raised by the options form; it calls the child's own RefreshView rather than this form's.
    ''' </summary>
    Private Sub moOptions_Apply() Handles moOptions.Apply
        If Me.ActiveMdiChild Is Nothing Then
            Exit Sub
        End If
        CType(Me.ActiveMdiChild, frmDocument).RefreshView()
    End Sub

    Private Sub frmMain_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize

    End Sub

    ''' <summary>
    ''' Every way of closing the window, File &gt; Exit included, passes here, so the settings are
    ''' saved on close.
    ''' </summary>
    Private Sub frmMain_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        UninitForm()
    End Sub

    ''' <summary>
    ''' Stops at zero, then refreshes the status bar panels.
    ''' </summary>
    Private Sub tmr_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmr.Tick
        If mnTicks > 0 Then mnTicks -= 1
        UpdateStatusBar()
    End Sub

    Private Sub UpdateStatusBar()
        ' While the status bar is hidden, nothing is recalculated or shown.
        If Me.sb.Visible = False Then
            Exit Sub
        End If

        With Now
            Me.sbpDate.Text = .ToShortDateString
            Me.sbpTime.Text = .ToShortTimeString
        End With

        If mnTicks > 0 Then
            Dim h, m, s As Integer
            mnTicks -= 1
            ' Example: if mnTicks is 28799 after the decrement, m = CInt(479.98) = 480, s = 480
            ' Mod 60 = 0 and h = 8, so the panel reads 8:0.
            m = CInt(mnTicks / 60)
            s = m Mod 60
            h = CInt((m - s) / 60)
            sbpStatus.Text = h.ToString & ":" & s.ToString
            If mnTicks Mod 60 = 0 Then
            End If
        Else
            sbpStatus.Text = "0"
        End If
    End Sub

    ''' <summary>
    ''' Copies fonts and colors from moOptions onto the active child's trees and list; only the
    ''' selected node in each tree gets the highlight color. Does nothing when no child is open.
    ''' </summary>
    Private Sub RefreshView()
        If Me.ActiveMdiChild Is Nothing Then
            Exit Sub
        End If
        Dim oDoc As frmDocument
        oDoc = DirectCast(Me.ActiveMdiChild, frmDocument)

        With moOptions
            oDoc.tvD.Font = .fntDoc
            oDoc.tvD.BackColor = .clrDocBack
            If oDoc.tvD.SelectedNode IsNot Nothing Then
                oDoc.tvD.SelectedNode.BackColor = .clrDocNode
            End If
            oDoc.tvS.Font = .fntSchema
            oDoc.tvS.BackColor = .clrSmaBack
            If oDoc.tvS.SelectedNode IsNot Nothing Then
                oDoc.tvS.SelectedNode.BackColor = .clrSmaNode
            End If
            oDoc.lvS.Font = .fntDoc
            oDoc.tvH.Font = .fntDoc
        End With
    End Sub

    Private Sub mnuHelpContents_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuHelpContents.Click
        System.Windows.Forms.Help.ShowHelp(Me, "HipaaViewer.chm")
    End Sub

    Private Sub mnuHelpAbout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuHelpAbout.Click
        Dim oAbout As New frmAbout
        oAbout.ShowDialog()
    End Sub

    ''' <summary>
    ''' With sFileExt "edi" the filter is "EDI Definition files (*.edi)|*.edi|All files (*.*)|*.*",
    ''' so the dialog offers that extension first and all files second.
    ''' </summary>
    Private Function MakeOpenFileFilter() As String
        Dim sFex As String = moOptions.sFileExt
        Return "EDI Definition files (*." & sFex & ")|*." & sFex & "|All files (*.*)|*.*"
    End Function

    Private Sub mnuViewDefaultWinSize_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuViewDefaultWinSize.Click
        SetDefaultWindowSize()
    End Sub

    ''' <summary>
    ''' Centres the window at 80% of the primary screen's working area: for a 1920 x 1040 area it
    ''' goes to (192, 104) with a size of 1536 x 832.
    ''' </summary>
    Private Sub SetDefaultWindowSize()
        Dim w, h As Integer
        w = System.Windows.Forms.Screen.PrimaryScreen.WorkingArea.Width
        h = System.Windows.Forms.Screen.PrimaryScreen.WorkingArea.Height
        Me.Location = New Point(CInt(0.1 * w), CInt(0.1 * h))
        Me.Size = New Size(CInt(0.8 * w), CInt(0.8 * h))
    End Sub
End Class
End Namespace
