Imports System.IO

''' <summary>
''' Checks the form-print and database maps attached to schema nodes. A map is put on nodes of the
''' 837P schema tree, written to a file by clsTreeS, removed or read as empty, and then read back
''' onto the same nodes. The form-print test then builds the demo document against the mapped schema
''' and runs the three clsTreeD print passes in turn, constants, scope S fields, then variables. It
''' compares the text and place of every PrintField they collect.
''' </summary>
Public Class MapTests
    <Fact>
    Sub FormMapIsWrittenAndReadBackOntoTheSameNodes()
        Dim ndRoot As clsNodeS = SchemaTree(New TreeView)
        Dim ndNm103 As clsNodeS = CType(Find(Find(ndRoot, "Loop 2010BA"), "03 "), clsNodeS)
        ndNm103.AddPrintItem("S", FormPrintType.FormPrintFixString, "", "", 10, 20, 30, 40)
        ndNm103.AddPrintItem("S", FormPrintType.FormPrintSelect, "DOE", "X", 1, 2, 3, 4)
        Dim sFile As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid.ToString)
        clsTreeS.WriteFormMap2File(ndRoot, sFile)
        ' Each print item is written as one line, so the two items on one element give two lines.
        Assert.Equal(2, File.ReadAllLines(sFile).Length)

        ' The map is removed first, so the read below must bring the items back from the file
        ' alone.
        clsTreeS.RemoveFormMap(ndRoot)
        Assert.Equal(0, ndNm103.FormPrintInstructions.Count)
        Assert.True(clsTreeS.AddFormMapFromString(ndRoot, File.ReadAllText(sFile)))
        ' Both items return to the same node, joined in the order they were added.
        Assert.Equal(ndNm103.PrintInstruction, "A??*PRT*S*1**" & "*10,20,30,40*A??*PRT*S*2*DOE*X*1,2,3,4")
        ' an empty map leaves the instructions as they are
        Assert.False(clsTreeS.AddFormMapFromString(ndRoot, ""))
        Assert.Equal(2, ndNm103.FormPrintInstructions.Count)
        ' A line with too few fields throws instead of being skipped.
        Assert.ThrowsAny(Of ArgumentException)(Function() clsTreeS.AddFormMapFromString(ndRoot, "A??*PRT*S*1"))
    End Sub

    <Fact>
    Sub DbMapIsWrittenAndReadBackOntoTheSameNodes()
        Dim ndRoot As clsNodeS = SchemaTree(New TreeView)
        Dim ndClaim As clsNodeS = CType(Find(ndRoot, "Loop 2300"), clsNodeS)
        Dim ndClm02 As clsNodeS = CType(Find(ndClaim, "02 "), clsNodeS)
        ' The table name is added with spaces around it and is expected back as CLAIMS.
        ndClaim.AddDbTableMapping(" CLAIMS ")
        ndClm02.AddDbFieldMapping("CHARGE", DbFieldType.DbMoney)
        Dim sFile As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid.ToString)
        clsTreeS.WriteDbMap2File(ndRoot, sFile)

        Assert.True(clsTreeS.AddDbMapFromString(ndRoot, ""  ) = False)
        ' After the empty read the table reads empty, so the file read that follows is what brings
        ' CLAIMS back.
        Assert.Equal("", ndClaim.MapTable)
        Assert.True(clsTreeS.AddDbMapFromString(ndRoot, File.ReadAllText(sFile)))
        Dim nType As DbMapType
        Dim sName As String = ""
        ndClaim.GetDbMapping(nType, sName)
        Assert.Equal({"DbMapTable", "CLAIMS"}, {nType.ToString, sName})
        ndClm02.GetDbMapping(nType, sName)
        Assert.Equal({"DbMapField", "CHARGE"}, {nType.ToString, sName})
        Assert.Equal(DbFieldType.DbMoney, ndClm02.MapFieldType)
        ' A malformed DB line throws an ArgumentException or a type derived from it.
        Assert.ThrowsAny(Of ArgumentException)(Function() clsTreeS.AddDbMapFromString(ndRoot, "A??*DB*3*X*0"))
    End Sub

    <Fact>
    Sub FormPrintPlacesConstantsFieldsAndTotals()
        Dim tvS As New TreeView
        Dim ndRoot As clsNodeS = SchemaTree(tvS)
        Dim ndIsa As clsNodeS = CType(ndRoot.FirstNode, clsNodeS)
        ' The location item shifts every printed item by 100,200, as the expected rows show: CLAIM
        ' FORM, placed at 1,2, prints at 101,202.
        ndIsa.AddPrintItem("S", FormPrintType.FormPrintLocation, "", "", 100, 200, 0, 0)
        ndIsa.AddPrintItem("S", FormPrintType.FormPrintFixString, "", "CLAIM FORM", 1, 2, 3, 4)
        ' the interchange date has six digits
        CType(Find(ndIsa, "09 "), clsNodeS).AddPrintItem("S", FormPrintType.FormPrintFixString, "", "MM/DD/YY", 11, 12, 0, 0)
        ndIsa.AddPrintItem("S", FormPrintType.FormPrintVariable, " total ", "n,$", 5, 6, 7, 8)
        Dim ndLoop As TreeNode = Find(ndRoot, "Loop 2010BA")
        CType(Find(ndLoop, "03 "), clsNodeS).AddPrintItem("S", FormPrintType.FormPrintFixString, "", "", 10, 20, 30, 40)
        ' Select prints its text X because the element's value in the demo is 1.
        CType(Find(ndLoop, "02 "), clsNodeS).AddPrintItem("S", FormPrintType.FormPrintSelect, "1", "X", 50, 60, 0, 0)
        ' Combo fills {4} and {3} from the segment's elements, giving JANE, DOE.
        CType(Find(ndLoop, "01 "), clsNodeS).AddPrintItem("S", FormPrintType.FormPrintCombo, "", "{4}, {3}", 70, 80, 0, 0)
        ' Scope P is skipped by the S pass below, so this item must not appear.
        CType(Find(ndLoop, "04 "), clsNodeS).AddPrintItem("P", FormPrintType.FormPrintFixString, "", "", 9, 9, 0, 0)
        ' VarMath ADD adds the claim charge into Total, and the padded ISA variable still prints
        ' that sum, $125.00 formatted by n,$, at 5,6 plus the location.
        CType(Find(Find(ndRoot, "Loop 2300"), "02 "), clsNodeS).AddPrintItem("S", FormPrintType.FormPrintVarMath, "Total", "ADD", 0, 0, 0, 0)

        Dim oTreeD As New clsTreeD
        Dim sError As String = ""
        Dim ndDoc As clsNodeD = oTreeD.Build(New TreeView, DemoFile(), ndRoot, AscW("*"c), AscW("~"c), AscW(":"c), sError)
        Dim oItems As New ArrayList
        ' The passes run in this order so that PrintForm has added up the totals before
        ' PrintFormVariables writes them.
        oTreeD.PrintFormConstant(ndDoc, oItems)
        oTreeD.PrintForm(ndDoc, oItems, "S")
        oTreeD.PrintFormVariables(ndDoc, oItems)

        Dim aText As New List(Of String)
        For Each oItem As PrintField In oItems
            aText.Add(String.Format("{0}@{1},{2}", oItem.sData, oItem.nX, oItem.nY))
        Next
        ' the form location moves every item; only scope S prints
        Assert.Equal({"CLAIM FORM@101,202", "12/15/26@111,212", "JANE, DOE@170,280", "X@150,260", "DOE@110,220", "$125.00@105,206"}, aText)
    End Sub
End Class
