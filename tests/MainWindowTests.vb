Imports System.IO
Imports System.Reflection
Imports Calvirix.HipaaViewer

''' <summary>
''' Drives the main MDI window through its menus, toolbar and a few private members reached by
''' reflection. Each test builds a fresh FMain with NewMain and closes it in a Finally, so a failed
''' assertion leaves no form open. Dialogs are handled by the handlers passed to Answer, taken in
''' the order the action opens windows, and message texts are read back from Messages. Some tests
''' share the user settings store, the current directory or an environment variable, and these
''' restore what they change or clear it first.
''' </summary>
Public Class MainWindowTests
    <Fact>
    Sub MainWindowLoadsWithItsResourcesAndStatusBar()
        Dim fm As FMain = NewMain()
        Try
            Assert.Equal("HIPAA Document Viewer", fm.Text)
            Assert.NotNull(fm.tbbFileOpen.Image)
            Assert.NotNull(fm.Icon)
            ' The date panel is compared in the current culture's short date form, the same form
            ' the test builds from Now.
            Assert.Equal(Now.ToShortDateString, fm.sbpDate.Text)
            fm.mnuViewToolBar.PerformClick()
            fm.mnuViewStatusBar.PerformClick()
            ' Each view item toggles its bar, so one click on each hides both, and Or makes the
            ' check fail if either one is still shown.
            Assert.False(fm.tb.Visible Or fm.sb.Visible)
            ' A second click on the same item shows the bar again, so the item toggles rather than
            ' only hiding.
            fm.mnuViewToolBar.PerformClick()
            Assert.True(fm.tb.Visible)
            fm.ToolStripButton1.PerformClick()
            ' The expected size is 80 percent of the primary working area in each direction,
            ' rounded by CInt; on a 1920 by 1040 area that is 1536 by 832.
            Assert.Equal(New Size(CInt(0.8 * Screen.PrimaryScreen.WorkingArea.Width), CInt(0.8 * Screen.PrimaryScreen.WorkingArea.Height)), fm.Size)
        Finally
            fm.Close()
        End Try
    End Sub

    <Fact>
    Sub WindowPlaceIsRememberedForTheNextStart()
        Dim fm As FMain = NewMain()
        ' The place is set, then Close stores it, and the next NewMain must start from the stored
        ' bounds.
        fm.Location = New Point(33, 44)
        fm.Size = New Size(700, 500)
        fm.Close()
        fm = NewMain()
        Try
            ' Bounds joins the location and size set above into one rectangle, so a single check
            ' covers all four values.
            Assert.Equal(New Rectangle(33, 44, 700, 500), fm.Bounds)
        Finally
            fm.Close()
        End Try
    End Sub

    <Fact>
    Sub SettingsNeverSetAreSavedWithTheirDefaults()
        ' Deletes every folder matching HipaaTests_* under local application data, so no stored
        ' value is left and Reload falls back to the defaults.
        For Each sDir As String In Directory.GetDirectories(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), "HipaaTests_*", SearchOption.AllDirectories)
            Directory.Delete(sDir, True)
        Next
        With Global.My.MySettings.Default
            ' Reloading before the window is built starts it from the defaults; reloading after
            ' Close makes the assertion read what was saved, not the values held in memory.
            .Reload()
            NewMain().Close()
            .Reload()
            Assert.Equal({"Yellow", "txt"}, { .SmaNodeColor.Name, .ediFileExt})
        End With
    End Sub

    <Fact>
    Sub EndedSessionOpensNoFile()
        Dim fm As FMain = NewMain()
        Try
            ' The private counter is set and the timer stopped, so only the single call to
            ' tmr_Tick below runs and the status ends at 0:0 without waiting for real time.
            GetType(FMain).GetField("mnTicks", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(fm, 5)
            fm.tmr.Enabled = False
            GetType(FMain).GetMethod("tmr_Tick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(fm, {Nothing, EventArgs.Empty})
            Assert.Equal("0:0", fm.sbpStatus.Text)
            ' Once the status reads 0:0, opening a file shows only the expiry message, so no file
            ' dialog handler is passed.
            Answer(Sub() fm.mnuFileOpen.PerformClick(), Ok)
            Assert.Equal("Current session expired.  Please exit this program.", Messages.Single)
        Finally
            fm.Close()
        End Try
    End Sub

    <Fact>
    Sub FileThatIsNoEdiOrNoTemplatePickedOpensNothing()
        Dim fm As FMain = NewMain()
        Try
            ' A picked file holding no EDI fails the size check before any template is asked for.
            Answer(Sub() fm.mnuFileOpen.PerformClick(), PickFile(TempFile("no EDI here")), Ok)
            Assert.StartsWith("Error:", Messages.Single)
            Assert.EndsWith("is too small to be an HIPAA document.", Messages.Single)

            ' The demo file passes the check; clicking Select in FOpenSchema with no template
            ' chosen, then closing it, must leave no document window.
            Answer(Sub() fm.tbbFileOpen.PerformClick(), PickFile(DemoFile()),
                   Sub(f)
                       CType(f, FOpenSchema).cmdSelect.PerformClick()
                       f.Close()
                   End Sub, Ok)
            Assert.Equal("You must select a template to read the document.", Messages.Single)
            Assert.Empty(fm.MdiChildren)
        Finally
            fm.Close()
        End Try
    End Sub

    <Fact>
    Sub OpenSameTypeLoadsAnotherFileIntoTheActiveWindow()
        Dim fm As FMain = NewMain()
        Try
            ' With no document window open, the private open-same routine has no template to reuse
            ' and only warns.
            Answer(Sub() GetType(FMain).GetMethod("DoFileOpenSame", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(fm, Nothing), Ok)
            Assert.Equal("There is no schema file opened.", Messages.Single)

            Dim fd As FDoc = OpenDoc(fm, DemoFile())
            ' The second file differs from the demo only in the subscriber name, so finding ROE
            ' proves the active window's tree was rebuilt from it.
            Dim sOther As String = TempFile(File.ReadAllText(DemoFile()).Replace("DOE*JANE", "ROE*RICHARD"))
            Answer(Sub() fm.mnuFileOpenSame.PerformClick(), PickFile(sOther))
            Assert.Empty(Messages)
            ' The window title keeps the template name, 837P, after the new path.
            Assert.Equal(sOther & " (837P)", fd.Text)
            Assert.Equal(sOther, fd.tvD.Nodes(0).Text)
            Assert.NotNull(Find(fd.tvD.Nodes(0), "ROE"))
        Finally
            fm.Close()
        End Try
    End Sub

    <Fact>
    Sub DocumentWithASegmentTheTemplateDoesNotAllowIsReported()
        Dim fm As FMain = NewMain()
        Try
            ' The unknown ZZZ segment is put just before BHT, so matching fails early and the rest
            ' of the document becomes error nodes.
            Dim fd As FDoc = OpenDoc(fm, TempFile(File.ReadAllText(DemoFile()).Replace("BHT*", "ZZZ*1~BHT*")))
            Assert.StartsWith("Document parsing error detected." & vbCrLf & vbCrLf & "Error:Segment matching failed.", Messages.Single)
            Assert.Equal("error", Find(fd.tvD.Nodes(0), "ZZZ ???").ImageKey)
            ' the error nodes, which hang beside the interchange, are printed too
            Assert.Contains(vbCrLf & "  ZZZ ???", fd.PrintDocument())
        Finally
            fm.Close()
        End Try
    End Sub

    <Fact>
    Sub WindowsMenuArrangesAndClosesTheDocumentWindows()
        Dim fm As FMain = NewMain()
        Try
            Dim fd1 As FDoc = OpenDoc(fm, DemoFile())
            Dim fd2 As FDoc = OpenDoc(fm, DemoFile())
            Assert.Equal(New Point(30, 30), fd2.Location)
            fm.TileVerticalToolStripMenuItem.PerformClick()
            ' Vertical tiling sets the windows side by side, so their tops match and their lefts
            ' differ; horizontal tiling below stacks them, which reverses both checks.
            Assert.Equal(fd1.Top, fd2.Top)
            Assert.NotEqual(fd1.Left, fd2.Left)
            fm.TileHorizontalToolStripMenuItem.PerformClick()
            Assert.Equal(fd1.Left, fd2.Left)
            Assert.NotEqual(fd1.Top, fd2.Top)
            fm.CloseAllToolStripMenuItem.PerformClick()
            ' Pending window messages are pumped before the child list is checked.
            Application.DoEvents()
            Assert.Empty(fm.MdiChildren)
        Finally
            fm.Close()
        End Try
    End Sub

    <Fact>
    Sub AboutShowsTheProgramAndTheBinLicence()
        Dim fm As FMain = NewMain()
        Dim sText As String = ""
        Try
            Answer(Sub() fm.mnuHelpAbout.PerformClick(),
                   Sub(f)
                       ' Both labels are read before the form is closed and joined by a bar, so
                       ' each end of one string can be checked.
                       sText = CType(f, Global.HipaaViewer.frmAbout).lblProduct.Text & "|" & CType(f, Global.HipaaViewer.frmAbout).lblLicense.Text
                       f.Close()
                   End Sub)
            Assert.StartsWith("HIPAA Document Viewer  ", sText)
            Assert.EndsWith("|Free Internet Download", sText)
        Finally
            fm.Close()
        End Try
    End Sub

    <Fact>
    Sub HelpContentsOpensTheCompiledHelpFileInTheHelpViewer()
        Dim sScript As String = RecordingScript()
        Dim sDir As String = Environment.CurrentDirectory
        ' The help viewer variable names the recording script, so opening help runs the script,
        ' which writes down the path it was handed.
        Environment.SetEnvironmentVariable("MONO_HELP_VIEWER", sScript)
        ' The script records its working folder joined to its argument, so the folder is moved to
        ' the test output, where the help file sits.
        Environment.CurrentDirectory = AppDomain.CurrentDomain.BaseDirectory
        Dim fm As FMain = NewMain()
        Try
            Answer(Sub() fm.mnuHelpContents.PerformClick())
            Dim sHelp As String = ScriptRun(sScript)
            Assert.Equal("HipaaViewer.chm", Path.GetFileName(sHelp))
            ' A compiled help file starts with the four ASCII bytes ITSF, so this shows a real
            ' file was found, not only the right name.
            Assert.Equal("ITSF", Text.Encoding.ASCII.GetString(File.ReadAllBytes(sHelp), 0, 4))
        Finally
            fm.Close()
            ' The directory and variable are put back even when an assertion fails, since later
            ' tests share them.
            Environment.CurrentDirectory = sDir
            Environment.SetEnvironmentVariable("MONO_HELP_VIEWER", Nothing)
        End Try
    End Sub

    <Fact>
    Sub CodesetLookupListsWhereACodeIsUsed()
        Dim fm As FMain = NewMain()
        Dim aRows As New List(Of String)
        Try
            Global.My.MySettings.Default.CodeLookupProgram = ""
            Answer(Sub() fm.mnuViewCodesetLookup.PerformClick(),
                   Sub(f)
                       Dim fc As FCodeLookup = CType(f, FCodeLookup)
                       ' Code 85 appears in the 837P template both as a loop key and as an element
                       ' value, giving two rows of file, place and description.
                       fc.txtCode.Text = "85"
                       fc.cmdFind.PerformClick()
                       For Each lvi As ListViewItem In fc.lv.Items
                           aRows.Add(lvi.Text & "|" & lvi.SubItems(1).Text & "|" & lvi.SubItems(2).Text)
                       Next
                       ' An empty code and an unknown code each raise a message, answered by the
                       ' two trailing handlers in that order.
                       fc.txtCode.Text = ""
                       fc.cmdFind.PerformClick()
                       fc.txtCode.Text = "QQ"
                       fc.cmdFind.PerformClick()
                       f.Close()
                   End Sub, Ok, Ok)
            Assert.Equal({"837P.TXT|Loop 2010AA|Billing Provider Name", "837P.TXT|NM1|Billing Provider Name"}, aRows)
            Assert.Equal({"Enter a code to look up.", "Code QQ is found in no template."}, Messages)
        Finally
            fm.Close()
        End Try
    End Sub

    <Fact>
    Sub EarlierVersionOptionsKeepTheSeparatorsPicked()
        Dim fo As New Global.HipaaViewer.frmOptions
        fo.Show()
        fo.cboDelimiter.Text = "|"
        fo.cboSelimiter.Text = "CR"
        ' Apply writes the choices into public fields, which can still be read after Close.
        fo.cmdApply.PerformClick()
        fo.Close()
        ' a line break is kept by its code
        Assert.Equal({"|", "1"}, {fo.sDelimiter, fo.sSelimiter})
    End Sub
End Class
