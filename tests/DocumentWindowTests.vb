Imports System.IO
Imports System.Drawing.Printing
Imports Calvirix.HipaaViewer

Public Class DocumentWindowTests
    ''' <summary>
    ''' Turns each list item into one string of its subitem texts joined by "|", so a whole row is
    ''' compared at once.
    ''' </summary>
    Private Function Rows(ByVal lv As ListView) As String()
        Return lv.Items.Cast(Of ListViewItem).Select(Function(i) String.Join("|", i.SubItems.Cast(Of ListViewItem.ListViewSubItem).Select(Function(s) s.Text))).ToArray
    End Function

    <Fact>
    Sub SelectedNodeHighlightsItsSchemaNodeAndFillsTheTabs()
        Dim fm As FMain = NewMain()
        Try
            Dim fd As FDoc = OpenDoc(fm, DemoFile())
            Dim ndBht As clsNodeD = CType(Find(fd.tvD.Nodes(0), "BHT"), clsNodeD)
            ' Selecting a segment shows the first tab and highlights the schema node linked to it
            ' in yellow.
            fd.tvD.SelectedNode = ndBht
            Assert.Equal(0, fd.tb.SelectedIndex)
            Assert.Equal(Color.Yellow, ndBht.DnodeSchema.BackColor)

            ' Selecting a composite element switches to the second tab; each row starts with the
            ' component's position, value and description, followed by its definition values.
            fd.tvD.SelectedNode = Find(Find(fd.tvD.Nodes(0), "CLM"), "11:B:1")
            Assert.Equal(1, fd.tb.SelectedIndex)
            Assert.Equal({"1|11|Place of Service Code|R|AN|1|2", "2|B|Facility Code Qualifier|R|ID|1|2", "3|1|Claim Frequency Type Code|R|ID|1|1"}, Rows(fd.lvCDe))

            fd.tvD.SelectedNode = Find(fd.tvD.Nodes(0), "DMG")
            ' The third tab lists the selected node's elements; DMG gives three rows.
            fd.tb.SelectedIndex = 2
            Assert.Equal("1|Date Time Period Format Qualifier|Required|EdiIdentifier|2|3", Rows(fd.lvS)(0))
            Assert.Equal(3, fd.lvS.Items.Count)
            ' For a loop node the third tab holds a single row describing the loop itself.
            fd.tvD.SelectedNode = Find(fd.tvD.Nodes(0), "Subscriber Name")
            fd.tb.SelectedIndex = 2
            Assert.Equal({"1|Subscriber Name (2010BA)|Unknown|IL|0|0"}, Rows(fd.lvS))

            ' The fourth tab builds the HL tree: each level is nested under its parent id, and its
            ' text is prefixed with a name in parentheses.
            fd.tb.SelectedIndex = 3
            Dim ndTop As TreeNode = fd.tvH.Nodes(0)
            Assert.Equal("Hierarchical Level", ndTop.Text)
            Assert.Equal("(SAMPLE FAMILY CLINIC) Billing Provider Hierarchical Level", ndTop.Nodes(0).Text)
            Assert.Equal("(JANE DOE) Subscriber Hierarchical Level", ndTop.Nodes(0).Nodes(0).Text)
            Assert.Equal("open", ndTop.Nodes(0).ImageKey)
        Finally
            fm.Close()
        End Try
    End Sub

    <Fact>
    Sub HlTreeRenumbersDuplicateIdsAndPlacesOrphansAtTheTop()
        Dim fm As FMain = NewMain()
        Try
            ' The second HL is given id 1, which repeats the first one, and parent 7, which no HL
            ' has.
            Dim fd As FDoc = OpenDoc(fm, TempFile(File.ReadAllText(DemoFile()).Replace("HL*2*1*22*0~", "HL*1*7*22*0~")))
            ' Opening the HL tab asks about the duplicate id, answered Yes, then reports the
            ' unknown parent, answered OK.
            Answer(Sub() fd.tb.SelectedIndex = 3, Click("Yes"), Ok)
            Assert.StartsWith("Duplicate HL id #:1", Messages(0))
            Assert.StartsWith("There are node(s) with unknown parent.", Messages(1))
            Dim ndTop As TreeNode = fd.tvH.Nodes(0)
            ' The renumbered level is shown as a second child of the top node and not under the
            ' first level.
            Assert.Equal(2, ndTop.Nodes.Count)
            ' Its tag shows the id renumbered to 2 and the parent left empty.
            Assert.Equal("2**22*0", ndTop.Nodes(1).Tag)
            Assert.Equal("(JANE DOE) Subscriber Hierarchical Level", ndTop.Nodes(1).Text)

            ' an id may hold letters
            fd = OpenDoc(fm, TempFile(File.ReadAllText(DemoFile()).Replace("HL*2*1*22*0~", "HL*A2*1*22*0~")))
            Answer(Sub() fd.tb.SelectedIndex = 3)
            Assert.Empty(Messages)
            ' The nesting goes three levels deep from the top node.
            Assert.Equal("A2*1*22*0", fd.tvH.Nodes(0).Nodes(0).Nodes(0).Tag)
        Finally
            fm.Close()
        End Try
    End Sub

    <Fact>
    Sub TreeTextIsPrintedAfterAPreviewAndPreviewedAfterAPrint()
        ' Printing is expected to leave one more PDF file in the PDF folder under HOME, so the
        ' files there are counted before printing.
        Dim sPdfDir As String = Path.Combine(Environment.GetEnvironmentVariable("HOME"), "PDF")
        Dim nPdfs As Func(Of Integer) = Function() If(Directory.Exists(sPdfDir), Directory.GetFiles(sPdfDir, "*.pdf").Length, 0)
        Dim nBefore As Integer = nPdfs()
        Dim fm As FMain = NewMain()
        Try
            ' PrintDocument returns the tree as text: each level is indented two more spaces, with
            ' the value followed by its id and description in brackets.
            Dim sText As String = OpenDoc(fm, DemoFile()).PrintDocument()
            Assert.StartsWith("  Interchange Control [Loop 0001 Interchange Control]" & vbCrLf & "    ISA [ISA Interchange Control Header]" & vbCrLf & "      00 [01 Authorization Information Qualifier]" & vbCrLf, sText)
            Assert.EndsWith("    IEA [IEA Interchange Control Trailer]" & vbCrLf & "      1 [01 Number of Included Functional Groups]" & vbCrLf & "      000000101 [02 Interchange Control Number]" & vbCrLf, sText)

            Dim nPreviewed, nPrinted, nFrom As Integer
            ' Pages are counted per kind, using PrintController.IsPreview to tell a previewed page
            ' from a printed one.
            AddHandler fm.moPrintDocument.PrintPage, Sub()
                                                         If fm.moPrintDocument.PrintController.IsPreview Then nPreviewed += 1 Else nPrinted += 1
                                                     End Sub
            ' The preview makes its pages when it is first painted, which a loaded machine may not
            ' have done yet when the dialog is answered; each preview is answered once it has made
            ' pages past the nFrom previewed before it.
            Dim ClosePreview As Action(Of Form) = Sub(f)
                                                      WaitUntil(Function()
                                                                    Application.DoEvents()
                                                                    Return nPreviewed > nFrom
                                                                End Function, 300)
                                                      f.Close()
                                                  End Sub
            Answer(Sub() fm.mnuFilePrintPreview.PerformClick(), ClosePreview)
            ' The page count of a single preview becomes the reference for the later checks.
            Dim nPages As Integer = nPreviewed
            Assert.True(nPages > 1)
            Answer(Sub() fm.mnuFilePrint.PerformClick(), Ok)
            ' Printing after a preview gives the same number of pages, so the preview used up
            ' nothing the print needs.
            Assert.Equal({nPages, nPages}, {nPreviewed, nPrinted})
            ' The PDF may appear after the print call returns, so the test waits for it before
            ' counting.
            WaitUntil(Function() nPdfs() > nBefore, 300)
            Assert.Equal(nBefore + 1, nPdfs())

            nFrom = nPreviewed
            Answer(Sub() fm.mnuFilePrintPreview.PerformClick(), ClosePreview)
            ' A preview after the print gives the same pages again.
            Assert.Equal({2 * nPages, nPages}, {nPreviewed, nPrinted})
            Assert.Empty(Messages)

            ' a landscape page holds fewer lines
            fm.moPrintDocument.DefaultPageSettings.Landscape = True
            nFrom = nPreviewed
            Answer(Sub() fm.mnuFilePrintPreview.PerformClick(), ClosePreview)
            Assert.True(nPreviewed - nFrom > nPages)
        Finally
            fm.Close()
        End Try
    End Sub

    <Fact>
    Sub OptionsAreSavedAndAppliedToOpenWindows()
        Dim fm As FMain = NewMain()
        Dim oApplied As Color
        Try
            Dim fd As FDoc = OpenDoc(fm, DemoFile())
            ' Apply must change the open window at once, so tvD's back colour is read before OK is
            ' pressed.
            Answer(Sub() fm.mnuViewOptions.PerformClick(),
                   Sub(f)
                       Dim fo As frmOptions = CType(f, frmOptions)
                       fo.txtFileExt.Text = "edi"
                       fo.chkExpandST.Checked = False
                       fo.picDocBack.BackColor = Color.Azure
                       fo.picDocColor.BackColor = Color.Orange
                       fo.picSmaColor.BackColor = Color.Pink
                       fo.cmdApply.PerformClick()
                       oApplied = fd.tvD.BackColor
                       ' Changes made after Apply reach the window only through OK.
                       fo.picSmaBack.BackColor = Color.Beige
                       fo.txtSmaFont.Font = New Font(FontFamily.GenericMonospace, 12)
                       fo.cmdOk.PerformClick()
                   End Sub)
            Assert.Equal(Color.Azure, oApplied)
            Assert.Equal(Color.Beige, fd.tvS.BackColor)
            Dim ndBht As clsNodeD = CType(Find(fd.tvD.Nodes(0), "BHT"), clsNodeD)
            fd.tvD.SelectedNode = ndBht
            ' The selected node takes the document highlight colour and its schema node takes the
            ' schema highlight colour.
            Assert.Equal({Color.Orange, Color.Pink}, {ndBht.BackColor, ndBht.DnodeSchema.BackColor})
            fd.tvD.SelectedNode = ndBht.NextNode
            ' Moving the selection puts both nodes back to the plain back colours.
            Assert.Equal({Color.Azure, Color.Beige}, {ndBht.BackColor, ndBht.DnodeSchema.BackColor})
            Assert.Equal(12, fd.tvS.Font.Size)
            ' OK also stores the file extension in the settings.
            Assert.Equal("edi", Global.My.MySettings.Default.ediFileExt)
            ' With chkExpandST cleared, a document opened afterwards leaves its Transaction Set
            ' node collapsed.
            Assert.False(Find(OpenDoc(fm, DemoFile()).tvD.Nodes(0), "Transaction Set").IsExpanded)

            Answer(Sub() fm.mnuViewOptions.PerformClick(),
                   Sub(f)
                       CType(f, frmOptions).tc.SelectedTab = CType(f, frmOptions).tpColor
                       ' Restoring the default colours sets the schema tree's back colour to white
                       ' again.
                       CType(f, frmOptions).cmdColorDefault.PerformClick()
                       CType(f, frmOptions).cmdOk.PerformClick()
                   End Sub)
            Assert.Equal(Color.White, fd.tvS.BackColor)
        Finally
            fm.Close()
            ' The settings are reset so that later tests start from the defaults.
            Global.My.MySettings.Default.Reset()
        End Try
    End Sub

    <Fact>
    Sub CodesetLookupStartsTheProgramTheSettingNames()
        Dim sScript As String = RecordingScript()
        Dim fm As FMain = NewMain()
        Try
            ' When this setting names a program, the menu item runs that program; the script
            ' records each run, so a non-empty record shows it was started.
            Global.My.MySettings.Default.CodeLookupProgram = sScript
            Answer(Sub() fm.mnuViewCodesetLookup.PerformClick())
            Assert.NotEmpty(ScriptRun(sScript))
        Finally
            fm.Close()
            ' The settings are reset so the program setting does not carry into other tests.
            Global.My.MySettings.Default.Reset()
        End Try
    End Sub
End Class
