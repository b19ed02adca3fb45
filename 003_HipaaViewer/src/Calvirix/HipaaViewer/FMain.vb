' Main MDI window of the viewer: it opens EDI files in FDoc child windows, prints or previews the
' active document's text, and restores its own window geometry from settings. Opening a file runs
' through DocFile, which checks the file and finds its three separators; the user then picks a
' schema, and the file is opened in a new FDoc or reloaded into the active one. Printing shares
' moPrintDocument, moReader and msLine across the BeginPrint, PrintPage and EndPrint handlers,
' which must run in that order. A 5-second timer lowers the session counter mnTicks, and once it
' reaches zero no further files can be opened.
#Region "Imports statements"
Imports System.Drawing.Printing
Imports System.IO
#End Region

Namespace Calvirix.HipaaViewer
Public Class FMain

#Region "Module level variables"

    ''' <summary>
    ''' When True, each status bar update counts mnTicks down and shows the time remaining.
    ''' </summary>
    Private mbTrial As Boolean = True   'True means trial mode
    ''' <summary>
    ''' Seconds left in the session. It is set to 28800 at load and lowered by 5 on each timer tick
    ''' while in trial mode; at or below zero, DocFile refuses to open files.
    ''' </summary>
    Private mnTicks As Integer    'number of system Tick

    'Printing related
    Friend WithEvents moPrintDocument As PrintDocument
    ''' <summary>
    ''' Print dialog bound to moPrintDocument at load; DoPrint resets its options each time it is
    ''' shown.
    ''' </summary>
    Friend moPrintDlg As PrintDialog
    ''' <summary>
    ''' Font used to measure and draw every printed line; it starts as 8 pt monospace and is
    ''' replaced only when the font dialog returns OK.
    ''' </summary>
    Friend moPrintFont As Font
    ''' <summary>
    ''' Reader over the active document's text: created in BeginPrint, read line by line in
    ''' PrintPage and closed in EndPrint. When it is Nothing, PrintPage ends the job at once.
    ''' </summary>
    Friend moReader As StringReader
    ''' <summary>
    ''' Holds a line that was read but not yet drawn, so a line that did not fit at the bottom of
    ''' one page is the first one drawn on the next.
    ''' </summary>
    Friend msLine As String = Nothing

    'Printing docs in Forms
    Private moFormFont As Font
    ''' <summary>
    ''' Second print document with its own dialog and bold 10 pt font, set up at load without
    ''' print-to-file, selection or page-range choices.
    ''' </summary>
    Private WithEvents moFormPrintDoc As PrintDocument
    Private moFormPrintDlg As PrintDialog

#End Region

#Region "Form Routines"
    ''' <summary>
    ''' Builds the printing objects, restores the saved window geometry, sets up the bars and starts
    ''' the session countdown timer.
    ''' </summary>
    Private Sub FMain_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Text = My.Application.Info.ProductName
        '-Instantiate Printing members
        moPrintDocument = New PrintDocument
        moPrintDlg = New PrintDialog
        moPrintDlg.Document = moPrintDocument
        moPrintFont = New Font(FontFamily.GenericMonospace, 8)

        ' Reload discards any in-memory setting changes and rereads the stored values before they
        ' are applied.
        My.Settings.Reload()

        'Remember the window size and location
        Select Case My.Settings.winState
            ' A window closed while minimized comes back at the default size in normal state, not
            ' as an icon.
            Case FormWindowState.Minimized
                'do not save minimized state

                'Instantiate the default size
                SetDefaultWindowSize()

                Me.WindowState = FormWindowState.Normal


            ' The default size is set first, so restoring from maximized later gives that 80%
            ' window rather than the form's design size.
            Case FormWindowState.Maximized

                'Instantiate the default size
                SetDefaultWindowSize()

                ' set startup positon to last state and location
                Me.WindowState = FormWindowState.Maximized

            ' Normal state: the saved location and size are reused after being checked.
            Case Else
                Me.WindowState = FormWindowState.Normal

                'get the setting of the location of last close
                Dim x As Integer = My.Settings.winLocation.X
                Dim y As Integer = My.Settings.winLocation.Y
                Dim width As Integer = My.Settings.winSize.Width
                Dim height As Integer = My.Settings.winSize.Height

                ' set startup positon to last known location
                If x < 0 Or x > My.Computer.Screen.Bounds.Width Then x = 0
                ' A coordinate outside the primary screen's bounds resets to 0; for example, a
                ' saved X of 2500 on a 1920-pixel-wide screen opens the window at the left edge.
                If y < 0 Or y > My.Computer.Screen.Bounds.Height Then y = 0
                ' Size is clamped to at least 400 by 300 so a window saved very small stays
                ' usable.
                If width < 400 Then width = 400
                If height < 300 Then height = 300

                Me.WindowState = FormWindowState.Normal
                Me.Location = New Point(x, y)
                Me.Size = New Size(width, height)
        End Select


        '-Instantiate Printing document within a form
        moFormFont = New Font(FontFamily.GenericMonospace, 10, FontStyle.Bold)
        moFormPrintDoc = New PrintDocument
        moFormPrintDlg = New PrintDialog
        With moFormPrintDlg
            .Document = moFormPrintDoc
            .AllowPrintToFile = False
            .AllowSelection = False
            .AllowSomePages = False
        End With

        'Set toolbar and status bar visibility
        mnuViewToolBar.Checked = True
        mnuViewStatusBar.Checked = True
        sb.Visible = True
        tb.Visible = True

        'Set up the status bar
        UpdateStatusBar()

        'Set up UI
        UpdateUI()

        'Set up a timer (fires every 5 s)
        tmr.Enabled = True
        ' The 5000 ms interval matches the 5 seconds UpdateStatusBar takes off mnTicks on each
        ' tick, so the countdown tracks real time.
        tmr.Interval = 5000

        'Set the time in seconds
        mnTicks = 28800 '8 hours in seconds

    End Sub

    ''' <summary>
    ''' Saves the state, location and size the window has at close; Load decides how each saved
    ''' state is restored.
    ''' </summary>
    Private Sub FMain_FormClosing(ByVal sender As System.Object, ByVal e As FormClosingEventArgs) Handles Me.FormClosing
        'save the state and location, size
        My.Settings.winState = Me.WindowState
        My.Settings.winLocation = Me.Location
        My.Settings.winSize = Me.Size
        My.Settings.Save()

    End Sub

    ''' <summary>
    ''' Runs whenever the active MDI child changes, keeping the document-only commands in step with
    ''' whether a document window is active.
    ''' </summary>
    Private Sub FMain_MdiChildActivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.MdiChildActivate
        UpdateUI()
    End Sub

    Private Sub mnuFilePrintPageSetup_Click(ByVal sender As System.Object, ByVal e As EventArgs) Handles mnuFilePrintPageSetup.Click
        Dim loPgDlg As New PageSetupDialog
        With loPgDlg
            .AllowPrinter = True
            .Document = moPrintDocument
            .AllowPaper = True
            .AllowOrientation = True
            .AllowMargins = True
        End With
        ' The page setup dialog opens only when a valid printer is configured; otherwise an
        ' information message is shown.
        If loPgDlg.Document.PrinterSettings.IsValid Then
            loPgDlg.ShowDialog()
        Else
            gfInfo("Invalid printer.  Use Control Panel to set up a default printer.")
        End If
    End Sub

    Private Sub mnuFilePrinterFontSelection_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuFilePrinterFontSelection.Click
        Dim loFontDlg As New FontDialog
        With loFontDlg
            .Font = moPrintFont
            .AllowVerticalFonts = False
            .FontMustExist = True
            .ShowApply = False
            .ShowColor = False
            .ShowEffects = False
            .ShowHelp = False
            ' Only an OK result replaces the print font; the next PrintPage measurement uses the
            ' new font.
            If .ShowDialog() = DialogResult.OK Then
                moPrintFont = .Font
            End If
        End With
    End Sub

    Private Sub OpenFile(ByVal sender As System.Object, ByVal e As EventArgs) Handles mnuFileOpen.Click, tbbFileOpen.Click
        DoFileOpen()
    End Sub

    Private Sub OpenSame(ByVal sender As System.Object, ByVal e As EventArgs) Handles mnuFileOpenSame.Click
        DoFileOpenSame()
    End Sub

    Private Sub FilePrint_Click(ByVal sender As System.Object, ByVal e As EventArgs) Handles mnuFilePrint.Click, tbbPrint.Click
        DoPrint(False)
    End Sub

    Private Sub FilePrintPreview_Click(ByVal sender As System.Object, ByVal e As EventArgs) Handles mnuFilePrintPreview.Click, tbbPrintPreview.Click
        DoPrint(True)
    End Sub


    Private Sub FileExit(ByVal sender As System.Object, ByVal e As EventArgs) Handles mnuFileExit.Click
        Application.Exit()
    End Sub

    Private Sub mnuViewToolBar_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuViewToolBar.Click
        Me.tb.Visible = Me.mnuViewToolBar.Checked
    End Sub
    Private Sub mnuViewStatusBar_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuViewStatusBar.Click
        Me.sb.Visible = Me.mnuViewStatusBar.Checked
    End Sub

    Private Sub mnuViewDefaultWindowSize_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuViewDefaultWindowSize.Click, ToolStripButton1.Click
        SetDefaultWindowSize()
    End Sub


    ''' <summary>
    ''' Launches the external program named in settings when that file exists; otherwise it shows
    ''' the built-in lookup form modally.
    ''' </summary>
    Private Sub mnuViewCodesetLookup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuViewCodesetLookup.Click
        Dim sLp As String = My.Settings.CodeLookupProgram

        If File.Exists(sLp) Then
            Process.Start(sLp)
        Else
            Dim f As New FCodeLookup
            f.ShowDialog()

        End If
    End Sub

    Private Sub mnuViewOptions_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuViewOptions.Click
        Dim ofrm As New frmOptions
        ' Apply in the options dialog updates all open documents while the dialog stays open; OK
        ' does the same update once more after it closes.
        AddHandler ofrm.Apply, AddressOf ApplyDisplayOptions
        If ofrm.ShowDialog() = Windows.Forms.DialogResult.OK Then
            SetDocWindowDisplayParameters()
            RefreshView()
        End If
    End Sub

    Private Sub CascadeToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CascadeToolStripMenuItem.Click
        LayoutMdi(MdiLayout.Cascade)
    End Sub

    Private Sub TileVerticalToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TileVerticalToolStripMenuItem.Click
        LayoutMdi(MdiLayout.TileVertical)
    End Sub

    Private Sub TileHorizontalToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TileHorizontalToolStripMenuItem.Click
        LayoutMdi(MdiLayout.TileHorizontal)
    End Sub

    Private Sub ArrangeIconsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ArrangeIconsToolStripMenuItem.Click
        LayoutMdi(MdiLayout.ArrangeIcons)
    End Sub

    Private Sub CloseAllToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CloseAllToolStripMenuItem.Click
        ' Close all child forms of the parent.
        Dim ChildForm As Form
        For Each ChildForm In MdiChildren
            ChildForm.Close()
        Next
    End Sub

    Private Sub mnuHelpContents_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuHelpContents.Click
        Help.ShowHelp(Me, "HipaaViewer.chm")
    End Sub

    Private Sub mnuHelpAbout_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuHelpAbout.Click
        'Show About form
        Dim loFrm As New Global.HipaaViewer.frmAbout
        loFrm.ShowDialog()
    End Sub
#End Region

#Region " Regular Methods "

    ''' <summary>
    ''' Asks DocFile for a checked EDI file and its three separators, has the user pick a schema,
    ''' then opens the file in a new FDoc window. Nothing happens when DocFile returns an empty path
    ''' or the schema dialog is not confirmed.
    ''' </summary>
    Private Sub DoFileOpen()
        Dim sFile As String
        Dim sDelimiter As Char
        Dim sSelimiter As Char
        Dim sCelimiter As Char

        sFile = DocFile(sDelimiter, sSelimiter, sCelimiter)
        If sFile.Length > 0 Then
            Dim loFrm As New FOpenSchema

            loFrm.ShowDialog()
            If loFrm.DialogResult = Windows.Forms.DialogResult.OK Then
                '-Get new doc setting
                Dim sSchema As String = loFrm.lv.SelectedItems(0).Text
                Dim loNewLoc As New Point(0, 0)
                Dim loFile As FDoc

                ' A new window is offset 30 pixels right and down from the active one; for
                ' example, a child at (40, 20) puts the new one at (70, 50). With no active child
                ' it goes to (0, 0).
                If Me.ActiveMdiChild IsNot Nothing Then
                    loNewLoc.X = Me.ActiveMdiChild.Location.X + 30
                    loNewLoc.Y = Me.ActiveMdiChild.Location.Y + 30
                End If

                loFile = New FDoc
                loFile.OpenFileWithSchema(sFile, sSchema, sDelimiter, sSelimiter, sCelimiter)
                loFile.MdiParent = Me
                ' Because MdiParent is already set, the new window is among MdiChildren here and
                ' gets the stored colours and fonts before it is first shown.
                SetDocWindowDisplayParameters()
                loFile.Show()
                ' Location is assigned after Show so the window ends up at the computed point,
                ' whatever position it got when shown.
                loFile.Location = loNewLoc

            End If
        End If

    End Sub

    ''' <summary>
    ''' Loads another file into the active document window, keeping that window's schema; it needs
    ''' an active child and a file that passes DocFile's checks.
    ''' </summary>
    Private Sub DoFileOpenSame()
        Dim sFile As String
        Dim sDelimiter As Char
        Dim sSelimiter As Char
        Dim sCelimiter As Char

        If Me.ActiveMdiChild Is Nothing Then
            gfInfo("There is no schema file opened.")
            Exit Sub
        End If

        sFile = Me.DocFile(sDelimiter, sSelimiter, sCelimiter)
        If sFile.Length > 0 Then

            Dim loDoc As FDoc
            ' Assumes the active MDI child is an FDoc.
            loDoc = CType(Me.ActiveMdiChild, FDoc)
            loDoc.OpenFile(sFile)
        End If
    End Sub

    ''' <summary>
    ''' Returns the chosen file path and fills the three ByRef separators. It returns an empty
    ''' string, leaving the separators untouched, when the session has expired, the dialog is
    ''' cancelled or the file check reports a message.
    ''' </summary>
    Private Function DocFile(ByRef sDelimiter As Char, ByRef sSelimiter As Char, ByRef sCelimiter As Char) As String
        Dim sFile As String = ""
        Dim sMsg As String
        Dim nDelimiter, nSelimiter, nCelimiter As Integer


        If mnTicks <= 0 Then
            gfWarning("Current session expired.  Please exit this program.")
            Return ""
        End If

        Dim dlg As New OpenFileDialog

        With dlg
            ' The last used folder is preferred; an empty setting falls back to the demo messages
            ' folder beside the program.
            Dim sDir As String = My.Settings.OpenInitPath
            If sDir IsNot Nothing AndAlso sDir.Length > 0 Then
                .InitialDirectory = sDir
            Else
                .InitialDirectory = My.Application.Info.DirectoryPath & "\Demo HIPAA Messages"
            End If
            .Filter = MakeOpenFileFilter()
            .CheckFileExists = True
            .CheckPathExists = True
            .DereferenceLinks = True
            .RestoreDirectory = True
            If .ShowDialog() <> DialogResult.OK Then
                Return ""
            End If
            ' The folder is remembered before the file is checked, so even a file that is later
            ' rejected sets the next starting folder.
            My.Settings.OpenInitPath = Path.GetDirectoryName(.FileName)
            sFile = .FileName
        End With


        ' Load the selected EDI file: get the following as well
        sMsg = ""
        ' IsEdiFile reports the separators as character codes through its integer arguments and
        ' any problem as text in sMsg; a non-empty sMsg rejects the file.
        Calvirix.Edi.BinFile.clsCheckEdiFile.IsEdiFile(sFile, nDelimiter, nSelimiter, nCelimiter, sMsg)
        If sMsg.Length > 0 Then
            gfInfo("Error:" & sMsg)
            Return ""
        End If
        ' Chr turns each code into the character with that code.
        sDelimiter = Chr(nDelimiter)
        sSelimiter = Chr(nSelimiter)
        sCelimiter = Chr(nCelimiter)
        Return sFile
    End Function

    Private Sub tmr_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmr.Tick
        'Update Status bar
        UpdateStatusBar()

    End Sub

    ''' <summary>
    ''' Pushes the stored Sma and Doc colour and font settings to every open FDoc, casting each
    ''' child to FDoc; with no children it returns at once.
    ''' </summary>
    Private Sub SetDocWindowDisplayParameters()
        Dim iLoop As Integer
        Dim loDoc As FDoc

        If Me.MdiChildren.Length = 0 Then Exit Sub

        For iLoop = 0 To Me.MdiChildren.Length - 1
            loDoc = CType(Me.MdiChildren(iLoop), FDoc)
            'Change the display parameters
            With My.Settings
                loDoc.SetDisplayParameters(.SmaNodeColor, .DocNodeColor, _
                    .SmaBackColor, .DocBackColor, .SmaFont, .DocFont)
            End With
        Next

    End Sub

    ''' <summary>
    ''' Asks each open FDoc to redraw after its display parameters change; the cast assumes every
    ''' child is an FDoc.
    ''' </summary>
    Private Sub RefreshView()
        Dim iLoop As Integer
        If Me.MdiChildren.Length > 0 Then
            For iLoop = 0 To Me.MdiChildren.Length - 1
                With CType(Me.MdiChildren(iLoop), FDoc)
                    .RefreshView()
                End With
            Next
        End If
    End Sub

    ''' <summary>
    ''' Builds a two-entry filter from the configured extension, trimmed of surrounding spaces. A
    ''' setting of edi gives "EDI Definition files (*.edi)|*.edi|All files (*.*)|*.*".
    ''' </summary>
    Private Function MakeOpenFileFilter() As String
        Dim sExt As String

        sExt = My.Settings.ediFileExt.Trim

        Return "EDI Definition files (*." & sExt & ")|*." & sExt & "|All files (*.*)|*.*"

    End Function

    ''' <summary>
    ''' Places the window 10% of the primary working area in from its top-left corner and sizes it
    ''' to 80%, which centres it. A 1920 by 1040 area gives location (192, 104) and size 1536 by
    ''' 832.
    ''' </summary>
    Private Sub SetDefaultWindowSize()
        Dim nWidth, nHeight As Integer

        'Instantiate the default size
        nWidth = Screen.PrimaryScreen.WorkingArea.Width
        nHeight = Screen.PrimaryScreen.WorkingArea.Height


        Me.Location = New Point(CInt(0.1 * nWidth), CInt(0.1 * nHeight))
        Me.Size = New Size(CInt(0.8 * nWidth), CInt(0.8 * nHeight))
    End Sub

    ''' <summary>
    ''' Handler for the options dialog's Apply event; it performs the same update as OK.
    ''' </summary>
    Private Sub ApplyDisplayOptions()
        SetDocWindowDisplayParameters()
        RefreshView()
    End Sub
#End Region

#Region " Printing Methods - DOC"

    ''' <summary>
    ''' Prints or previews the active document through moPrintDocument, whose BeginPrint, PrintPage
    ''' and EndPrint handlers supply the text. Without a valid printer or an active document,
    ''' nothing is printed.
    ''' </summary>
    Private Sub DoPrint(ByVal bPreview As Boolean)
        If Not moPrintDocument.PrinterSettings.IsValid Then
            gfInfo("No printer is set up on this computer.  Use Control Panel to set up a default printer.")
            Return
        End If

        Dim loFile As FDoc
        loFile = CType(Me.ActiveMdiChild, FDoc)
        If loFile Is Nothing Then Exit Sub

        ' A preview leaves its own controller on the document; the next print or preview needs
        ' the document's own one back.
        Dim loController As PrintController = moPrintDocument.PrintController
        Try
            If bPreview Then
                Dim loPvDlg As New PrintPreviewDialog
                With loPvDlg
                    .Document = moPrintDocument
                    .WindowState = FormWindowState.Maximized
                End With
                loPvDlg.ShowDialog()
                loPvDlg.Dispose()
                ' Leaving here still runs Finally, so the controller is restored after a preview
                ' too.
                Exit Sub
            End If

            With moPrintDlg
                .Document = moPrintDocument
                ' Printing to file is offered, but selection, page ranges and current page are
                ' not, since PrintPage always renders the whole document.
                .AllowPrintToFile = True
                .PrintToFile = False
                .UseEXDialog = True
                .AllowSelection = False
                .AllowSomePages = False
                .AllowCurrentPage = False
                If .ShowDialog() = DialogResult.OK Then
                    moPrintDocument.Print()
                End If
            End With
        Catch loError As Exception
            gfWarning("Print error:" & loError.Message)
        Finally
            moPrintDocument.PrintController = loController
        End Try
    End Sub

    ''' <summary>
    ''' Starts each print or preview run with a fresh reader over the active document's printable
    ''' text and no carried line, so output always begins at the first line. If building the text
    ''' fails, the reader is Nothing and PrintPage produces no content.
    ''' </summary>
    Private Sub moPrintDocument_BeginPrint(ByVal sender As Object, ByVal e As PrintEventArgs) Handles moPrintDocument.BeginPrint
        Dim loFile As FDoc
        loFile = CType(Me.ActiveMdiChild, FDoc)
        If loFile Is Nothing Then Exit Sub

        'Display all lines with font mono for now
        Try
            msLine = Nothing
            moReader = New StringReader(loFile.PrintDocument())
        Catch loError As Exception
            moReader = Nothing
            gfWarning("Print failed:" & loError.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Closes the reader at the end of each run; BeginPrint creates a new one for the next run.
    ''' </summary>
    Private Sub moPrintDocument_EndPrint(ByVal sender As Object, ByVal e As PrintEventArgs) Handles moPrintDocument.EndPrint
        If moReader IsNot Nothing Then moReader.Close()
    End Sub

    ''' <summary>
    ''' Draws lines from the top of the margin area down until the next one would overflow, then
    ''' asks for another page; the overflowing line stays in msLine for that page. Each line is
    ''' measured against the margin width, so a long line wraps and uses its wrapped height. For
    ''' example, in a 900-unit-high area where every line measures 13, 69 lines fit (897) and the
    ''' 70th moves to the next page.
    ''' </summary>
    Private Sub moPrintDocument_PrintPage(ByVal sender As Object, ByVal e As PrintPageEventArgs) Handles moPrintDocument.PrintPage

        If moReader Is Nothing Then
            e.HasMorePages = False
            Exit Sub
        End If

        Dim nHeight, nWidth, nPos As Integer
        nPos = 0

        With e.MarginBounds
            ' The printable area is the page less the margins, turned for landscape, in
            ' hundredths of an inch.
            nWidth = .Width
            nHeight = .Height
        End With
        ' Assumes more pages remain; only reaching the end of the text clears this.
        e.HasMorePages = True
        Do
            If msLine Is Nothing Then
                msLine = moReader.ReadLine()
            End If

            'Check if eof reached
            If msLine Is Nothing Then
                e.HasMorePages = False
                Exit Do
            End If

            'Check the length
            With e.Graphics.MeasureString(msLine, moPrintFont, nWidth)

                'draw only if there is enough room
                If Convert.ToInt32(.Height) + nPos > nHeight Then
                    nPos = 0
                    Exit Do
                Else
                    e.Graphics.DrawString(msLine, moPrintFont, Brushes.Black, moPrintDocument.DefaultPageSettings.Margins.Left, moPrintDocument.DefaultPageSettings.Margins.Top + nPos)
                    msLine = Nothing
                    nPos = CInt(nPos + .Height)
                End If
            End With

        Loop

    End Sub

    ''' <summary>
    ''' Handled but empty, so every page uses the document's default page settings.
    ''' </summary>
    Private Sub moPrintDocument_QueryPageSettings(ByVal sender As Object, ByVal e As QueryPageSettingsEventArgs) Handles moPrintDocument.QueryPageSettings


    End Sub
#End Region

#Region "General Methods"
    ''' <summary>
    ''' Shows the wait cursor and a reason in the status bar; UnBusy restores both.
    ''' </summary>
    Public Sub Busy(ByVal sReason As String)
        Cursor = Cursors.WaitCursor
        sb.Text = sReason
    End Sub

    Public Sub UnBusy()
        Cursor = Cursors.Default
        sb.Text = ""
    End Sub

    ''' <summary>
    ''' Document-only commands are enabled, and their toolbar buttons shown, only while a document
    ''' window is active.
    ''' </summary>
    Private Sub UpdateUI()
        Dim bEnable As Boolean

        If Me.ActiveMdiChild Is Nothing Then
            bEnable = False
        Else
            bEnable = True
        End If
        Me.mnuFileOpenSame.Enabled = bEnable
        Me.tbbPrint.Visible = bEnable
        Me.tbbPrintPreview.Visible = bEnable
        Me.mnuFilePrint.Enabled = bEnable
        Me.mnuFilePrintPreview.Enabled = bEnable
        Me.tbSeparator.Visible = bEnable
    End Sub

    ''' <summary>
    ''' In trial mode it takes 5 seconds off mnTicks and shows what remains as hours, then minutes.
    ''' For example, 28795 gives CInt(479.9) = 480 minutes, 480 Mod 60 = 0 and (480 - 0) / 60 = 8,
    ''' shown as 8:0. At zero or below it shows 0. Date and time are refreshed only while the status
    ''' bar is visible.
    ''' </summary>
    Private Sub UpdateStatusBar()
        If mbTrial Then
            If mnTicks > 0 Then
                mnTicks -= 5
                Dim nMins, nSecs As Integer
                nSecs = CInt(mnTicks / 60)
                nMins = nSecs
                nSecs = nSecs Mod 60
                nMins = CInt((nMins - nSecs) / 60)
                sbpStatus.Text = nMins.ToString & ":" & nSecs.ToString
            Else
                sbpStatus.Text = "0"
            End If
        End If

        'Display date and time
        If Me.sb.Visible Then
            Dim loTime As DateTime = Now
            sbpDate.Text = loTime.ToShortDateString
            sbpTime.Text = loTime.ToShortTimeString
        End If

    End Sub

    ''' <summary>
    ''' Sets the status panel text directly; in trial mode the next timer tick replaces it with the
    ''' countdown.
    ''' </summary>
    Public Sub UpdateSB(ByVal s As String)
        sbpStatus.Text = s
    End Sub

#End Region
End Class
End Namespace
