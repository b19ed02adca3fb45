Imports System.IO

''' <summary>
''' Checks how clsTreeS builds the schema tree from definition text and how clsTreeD matches an EDI
''' document against it. Most tests edit the demo 837P document or schema text by string replacement
''' and write it to a temp file. They build with the star, tilde and colon separators and check the
''' error text and the texts, images and counts of nodes. The last test covers clsCheckEdiFile,
''' which finds the separators before any build.
''' </summary>
Public Class TreeTests
    <Fact>
    Sub SchemaTreeHoldsSystemSegmentElementAndCompositeNodes()
        Dim ndRoot As clsNodeS = SchemaTree(New TreeView)
        Assert.Equal("837P", ndRoot.Text)
        Assert.Equal(SDNode.Root, ndRoot.SnodeType)
        Dim ndIsa As clsNodeS = CType(ndRoot.FirstNode, clsNodeS)
        Assert.Equal(SDNodeSystem.LS, ndIsa.SnodeSystemType)
        Assert.Equal(SDNodeLs.ISA, ndIsa.SnodeLsType)
        ' The ISA segment node has one child for each of its sixteen elements.
        Assert.Equal(16, ndIsa.FirstNode.Nodes.Count)

        Dim ndLoop As clsNodeS = CType(Find(ndRoot, "Loop 2010BA"), clsNodeS)
        Assert.Equal("IL", ndLoop.Key)
        ' The loop is told apart by the key IL at element position 1.
        Assert.Equal(1, ndLoop.KeyDEPosition)
        Dim ndNm1 As clsNodeS = CType(ndLoop.FirstNode, clsNodeS)
        Assert.Equal(SDNode.Segment, ndNm1.SnodeType)
        Assert.Equal("NM1 Subscriber Name [IL]", ndNm1.Text)
        Assert.Equal(Usage.Relational, CType(ndNm1.LastNode, clsNodeS).Usage)

        Dim ndHl As clsNodeS = CType(Find(ndRoot, "HL Hierarchical"), clsNodeS)
        Assert.Equal(SDNodeSystem.HLS, ndHl.SnodeSystemType)
        Dim ndClm05 As clsNodeS = CType(Find(ndRoot, "05 Health Care Service"), clsNodeS)
        Assert.Equal(EdiDataType.EdiCompositeDE, ndClm05.DeDataType)
        ' moSubDE is zero-based, so item 2 is the third sub-element, whose nIndex is 3.
        Assert.Equal(3, ndClm05.moSubDE.Count)
        Dim oSub As clsSubDE = CType(ndClm05.moSubDE(2), clsSubDE)
        Assert.Equal(3, oSub.nIndex)
        Assert.Equal("Claim Frequency Type Code", oSub.sDescription)

        ' a line the schema does not know ends the build, and the tree view draws again
        Dim tvBad As New TreeView
        Answer(Sub() clsTreeS.BuildSchemaTree(tvBad, "A??*XYZ*1", "bad"), Ok)
        Assert.StartsWith("Could not build Schema Tree:", Messages.Single)
        Assert.Equal(0, GetType(TreeView).GetField("update_stack", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).GetValue(tvBad))
    End Sub

    <Fact>
    Sub SchemaWrittenToFileIsReadBackAlike()
        Dim ndRoot As clsNodeS = SchemaTree(New TreeView)
        Dim sFile As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid.ToString)
        ' Writing from the first child leaves out the root; reading that back and writing again
        ' must give the same text, so the write and read formats agree.
        clsTreeS.WriteSchema2File(CType(ndRoot.FirstNode, clsNodeS), sFile)
        Dim tv As New TreeView
        clsTreeS.BuildSchemaTree(tv, File.ReadAllText(sFile), "again")
        Dim sFile2 As String = sFile & "2"
        clsTreeS.WriteSchema2File(CType(tv.Nodes(0).FirstNode, clsNodeS), sFile2)
        Assert.Equal(File.ReadAllText(sFile), File.ReadAllText(sFile2))
        Assert.StartsWith("A??*LS*0001*1**Interchange Control" & Environment.NewLine & "ISA*00*R*1*Interchange Control Header", File.ReadAllText(sFile))
        Assert.Contains(Environment.NewLine & "A??*LS*2010BA*1*IL*Subscriber Name*1" & Environment.NewLine, File.ReadAllText(sFile))
    End Sub

    <Fact>
    Sub DemoDocumentBuildsWithItsHlLevelsAndValues()
        ' sError starts out non-empty, so the check below proves the build clears it.
        Dim sError As String = "x"
        Dim ndRoot As clsNodeD = DocTree(New TreeView, DemoFile(), sError)
        Assert.Equal("", sError)
        Assert.Equal(DemoFile(), ndRoot.Text)
        Dim ndHl As clsNodeD = CType(Find(ndRoot, "Hierarchical Levels"), clsNodeD)
        Assert.Equal(SDNode.System, ndHl.DNodeType)
        Assert.Equal(SDNodeSystem.HLS, ndHl.DNodeSysType)
        Assert.Equal(2, ndHl.Nodes.Count)
        Assert.Equal("Subscriber Hierarchical Level", ndHl.Nodes(1).Text)
        Dim ndName As clsNodeD = CType(Find(ndHl.Nodes(1), "NM1"), clsNodeD)
        ' The element node keeps both its value and a link to the schema node it matched.
        Assert.Equal("DOE", CType(ndName.Nodes(2), clsNodeD).DnodeValue)
        Assert.Equal("Subscriber Last Name", CType(ndName.Nodes(2), clsNodeD).DnodeSchema.Description)
        Dim ndIea As clsNodeD = CType(ndRoot.FirstNode.LastNode, clsNodeD)
        Assert.Equal("IEA", ndIea.DnodeValue)
        Assert.Equal("closeddata", ndIea.ImageKey)
        Assert.Equal("dde", ndIea.Nodes(0).ImageKey)
        ' each schema node counts the document nodes tied to it
        Assert.Equal(1, ndIea.DnodeSchema(CType(ndRoot.FirstNode, clsNodeD)))
    End Sub

    <Fact>
    Sub SegmentTheTemplateDoesNotAllowBecomesErrorNodes()
        ' ZZZ is put before the NM1*41 segment, so the failure comes after the interchange node
        ' has been started.
        Dim sFile As String = TempFile(File.ReadAllText(DemoFile()).Replace("NM1*41*", "ZZZ*9~NM1*41*"))
        Dim sError As String = ""
        Dim ndRoot As clsNodeD = DocTree(New TreeView, sFile, sError)
        Assert.StartsWith("Segment matching failed." & vbCrLf & "Failed segment:ZZZ*9", sError)
        ' the failing segment and every one after it hang under the root, with the error image
        Assert.Equal(24, ndRoot.Nodes.Count - 1)
        Dim ndError As clsNodeD = CType(ndRoot.Nodes(1), clsNodeD)
        Assert.Equal("ZZZ ???", ndError.Text)
        Assert.Equal("error", ndError.ImageKey)
        Assert.Equal("IEA ???", ndRoot.LastNode.Text)
    End Sub

    <Fact>
    Sub SegmentAfterTheSchemaIsUsedUpEndsTheBuildWithAnErrorNode()
        Dim sFile As String = TempFile(File.ReadAllText(DemoFile()) & "XYZ*1~")
        Dim sError As String = ""
        Dim ndRoot As clsNodeD = Nothing
        ' Running out of schema shows a message box, answered here, as well as setting sError.
        Answer(Sub() ndRoot = DocTree(New TreeView, sFile, sError), Ok)
        Assert.Equal({"Stack empty."}, Messages)
        Assert.EndsWith("Failed segment:XYZ*1", sError)
        Assert.Equal("XYZ ???", ndRoot.LastNode.Text)
    End Sub

    <Fact>
    Sub KeyedSegmentWithoutItsKeyElementMatchesNone()
        ' A REF segment keyed on AB is spliced into the schema just before loop 1000A.
        Dim sSchema As String = File.ReadAllText(Path.Combine(DefFolder(), "837P.TXT")).Replace("A??*LS*1000A", "A??*ESS*2*References" & vbLf & "REF*00*O*1*Reference*AB" & vbLf & "REF*01*R*ID*2*3*Qualifier" & vbLf & "REF*02*R*AN*1*50*Identification" & vbLf & "A??*ESE" & vbLf & "A??*LS*1000A")
        Dim sDemo As String = File.ReadAllText(DemoFile())
        Dim sError As String = "x"
        ' The document's REF carries AB as its first element, so it matches the keyed segment and
        ' no error is set.
        DocTree(New TreeView, TempFile(sDemo.Replace("NM1*41*", "REF*XY*AB~NM1*41*")), sError, clsTreeS.BuildSchemaTree(New TreeView, sSchema, "837P"))
        Assert.Equal("", sError)
        ' trailing elements left off: the key position is past the last element
        DocTree(New TreeView, TempFile(sDemo.Replace("NM1*41*", "REF*XY~NM1*41*")), sError, clsTreeS.BuildSchemaTree(New TreeView, sSchema, "837P"))
        Assert.StartsWith("Segment matching failed." & vbCrLf & "Failed segment:REF*XY", sError)
    End Sub

    <Fact>
    Sub LoopsRepeatUpToTheirMaximumAndKeysTellThemApart()
        Dim sDemo As String = File.ReadAllText(DemoFile())
        Dim sLine As String = "LX*1~" & vbLf & "SV1*HC:99213*125*UN*1***1~" & vbLf & "DTP*472*D8*20261201~" & vbLf
        Dim sError As String = ""
        ' The service line is doubled and the copy numbered LX*2, so the claim loop gains a second
        ' repeat.
        Dim ndRoot As clsNodeD = DocTree(New TreeView, TempFile(sDemo.Replace(sLine, sLine & sLine.Replace("LX*1", "LX*2"))), sError)
        Assert.Equal("", sError)
        Dim ndClaim As TreeNode = Find(ndRoot, "Claim Information")
        Assert.Equal(4, ndClaim.Nodes.Count)
        ' The copy's LX value 2 is found under the fourth child, which tells the two repeats
        ' apart.
        Assert.Equal("2", ndClaim.Nodes(3).FirstNode.FirstNode.Text)

        ' a second billing provider name exceeds the loop's repeat of 1
        Dim sName As String = "NM1*85*2*SAMPLE FAMILY CLINIC*****XX*1234567893~" & vbLf
        ' sError is not reset, but the assertion needs only the failed segment in it.
        ndRoot = DocTree(New TreeView, TempFile(sDemo.Replace(sName, sName & sName)), sError)
        Assert.Contains("Failed segment:NM1*85", sError)
    End Sub

    <Fact>
    Sub GroupWithTwoTransactionSetsGivesTwoTransactionSetNodes()
        Dim sDemo As String = File.ReadAllText(DemoFile())
        ' The set is cut from ST up to, but not including, GE; the copy's 0001 becomes 0002 in
        ' both ST and SE, and GE's count becomes 2.
        Dim sSet As String = sDemo.Substring(sDemo.IndexOf("ST*"), sDemo.IndexOf("GE*") - sDemo.IndexOf("ST*"))
        Dim sFile As String = TempFile(sDemo.Replace(sSet, sSet & sSet.Replace("*0001", "*0002")).Replace("GE*1*", "GE*2*"))
        Dim sError As String = "x"
        Dim ndGroup As TreeNode = Find(DocTree(New TreeView, sFile, sError), "Functional Group")
        Assert.Equal("", sError)
        Dim aSets = ndGroup.Nodes.Cast(Of TreeNode).Where(Function(nd) nd.Text = "Transaction Set").ToArray
        Assert.Equal({"0001", "0002"}, aSets.Select(Function(nd) nd.FirstNode.Nodes(1).Text))
    End Sub

    <Fact>
    Sub IsEdiFileFindsTheSeparatorsOrSaysWhyNot()
        Dim nD, nS, nC As Integer
        Dim sMsg As String = "x"
        clsCheckEdiFile.IsEdiFile(DemoFile(), nD, nS, nC, sMsg)
        Assert.Equal("", sMsg)
        ' The separators come back as character codes.
        Assert.Equal({AscW("*"c), AscW("~"c), AscW(":"c)}, {nD, nS, nC})

        Dim sDemo As String = File.ReadAllText(DemoFile())
        ' Starting at GS with tildes turned into CR LF, the segment separator found is 13, the CR,
        ' and with no ISA segment there is no composite separator, giving 0.
        clsCheckEdiFile.IsEdiFile(TempFile(sDemo.Substring(sDemo.IndexOf("GS")).Replace("~", vbCrLf)), nD, nS, nC, sMsg)
        Assert.Equal("", sMsg)
        Assert.Equal({AscW("*"c), 13, 0}, {nD, nS, nC})

        clsCheckEdiFile.IsEdiFile(TempFile("tiny"), nD, nS, nC, sMsg)
        Assert.EndsWith("is too small to be an HIPAA document.", sMsg)
        clsCheckEdiFile.IsEdiFile(TempFile("XYZ" & sDemo), nD, nS, nC, sMsg)
        Assert.Equal("The first segment must be ISA, GS, or ST.", sMsg)
        clsCheckEdiFile.IsEdiFile(TempFile(sDemo.Replace("*", "#")), nD, nS, nC, sMsg)
        Assert.Equal("Unknown Data Element Separator:#", sMsg)
        ' Removing every tilde-newline pair leaves no segment separator to find.
        clsCheckEdiFile.IsEdiFile(TempFile(sDemo.Replace("~" & vbLf, "!")), nD, nS, nC, sMsg)
        Assert.Equal("Could not find segement separator.", sMsg)
        clsCheckEdiFile.IsEdiFile(Path.Combine(Path.GetTempPath(), "missing.edi"), nD, nS, nC, sMsg)
        Assert.StartsWith("An error was detected while opening the file:", sMsg)
    End Sub
End Class
