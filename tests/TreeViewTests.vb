''' <summary>
''' Checks clsTreeSub's expand helper and clsTreeView, which keeps a document tree and its schema
''' tree in step. Selecting a document node colours it and its schema node. Expanding or collapsing
''' a node is copied to its schema node and changes its image key.
''' </summary>
Public Class TreeViewTests
    <Fact>
    Sub ExpandTreeOpensTheEnvelopeLevelsAsked()
        Dim tvD As New TreeView, tvS As New TreeView
        Dim ndRootS As clsNodeS = SchemaTree(tvS)
        Dim ndRootD As clsNodeD = New clsTreeD().Build(tvD, DemoFile(), ndRootS, AscW("*"c), AscW("~"c), AscW(":"c), "")
        ' With these flags the interchange and group levels open and the transaction set stays
        ' closed, and the schema follows: Loop 0002 opens and Loop 0003 stays closed.
        clsTreeSub.gfExpandTree(ndRootD, ndRootS, True, True, False)
        Dim ndIsa As TreeNode = ndRootD.FirstNode
        Assert.True(ndIsa.IsExpanded)
        Assert.True(Find(ndIsa, "Functional Group").IsExpanded)
        Assert.False(Find(ndIsa, "Transaction Set").IsExpanded)
        Assert.False(ndIsa.FirstNode.IsExpanded)
        Assert.True(Find(ndRootS, "Loop 0002").IsExpanded)
        Assert.False(Find(ndRootS, "Loop 0003").IsExpanded)
    End Sub

    <Fact>
    Sub SelectedDocumentNodeHighlightsItsSchemaNodeAndSyncsExpansion()
        Dim tvD As New TreeView, tvS As New TreeView
        Dim ndRootS As clsNodeS = SchemaTree(tvS)
        Dim ndRootD As clsNodeD = New clsTreeD().Build(tvD, DemoFile(), ndRootS, AscW("*"c), AscW("~"c), AscW(":"c), "")
        Dim oView As New clsTreeView(tvD, tvS)
        Dim ndBht As clsNodeD = CType(Find(ndRootD, "BHT"), clsNodeD)
        tvD.SelectedNode = ndBht
        oView.UpdateTvs()
        Assert.Same(ndBht, oView.ActiveDocNode)
        Assert.Same(ndBht.DnodeSchema, oView.ActiveSmaNode)
        Assert.Equal(Color.Lime, ndBht.BackColor)
        Assert.Equal(Color.Yellow, ndBht.DnodeSchema.BackColor)

        tvD.SelectedNode = ndBht.FirstNode
        oView.UpdateTvs()
        ' Selecting the child moves the highlight, so the old pair goes back to white.
        Assert.Equal(Color.White, ndBht.BackColor)
        Assert.Equal(Color.White, ndBht.DnodeSchema.BackColor)
        oView.ClearDocHighLight()
        Assert.Null(oView.ActiveDocNode)

        ndBht.Expand()
        oView.NodeExpanded(ndBht)
        Assert.True(ndBht.DnodeSchema.IsExpanded)
        Assert.Equal("opendata", ndBht.ImageKey)
        ndBht.Collapse()
        oView.NodeCollapsed(ndBht)
        Assert.False(ndBht.DnodeSchema.IsExpanded)
        Assert.Equal("closeddata", ndBht.ImageKey)
        ' A plain TreeNode is not a clsNodeD, so NodeExpanded throws an ArgumentException or a
        ' type derived from it.
        Assert.ThrowsAny(Of ArgumentException)(Sub() oView.NodeExpanded(New TreeNode("plain")))
    End Sub
End Class
