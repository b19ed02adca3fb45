' Builds a second tree view that shows the HL segments of a parsed EDI document as the
' parent-child hierarchy their elements declare. The constructor finds the HLS container in the
' document tree, checks that each entry starts with an HL segment of four or more elements, and
' works out the next free numeric id. BuildHLtree then copies each HL into maHL, renumbering
' duplicate ids if the user agrees, and links entries from one root node by matching each parent
' id to an id. BuildOrphans adds the entries that were never linked flat under that root. mnError
' stops the later steps once any step fails, and SetNodeIcon makes node icons follow expand and
' collapse.
Option Strict On
Option Explicit On 
Namespace Calvirix.HipaaViewer
Public Class clsHL
    ''' <summary>
    ''' One HL segment as read from the document: sId holds the id after any renumbering and sParent
    ''' the second element. sKey holds the third element, and sChild the fourth reduced to "1" or
    ''' "0". sText is the shown label and ndNode the HL segment node in the source tree.
    ''' </summary>
    Private Structure recHL
        Dim sId As String 'HL01   02
        Dim sParent As String 'HL02   06
        Dim sChild As String 'HL03  12345   1-yes,others-0
        Dim sKey As String 'HL04  S,P,I...
        Dim sText As String 'original text
        Dim bOrphan As Boolean 'true-not placed in tree
        Dim ndNode As TreeNode 'pointer to HL node
    End Structure
    Const conClosedFolder As Integer = 1
    Const conOpenFolder As Integer = 2

    ''' <summary>
    ''' Container of the HL entries in the source tree, set by FindHlRoot; the constructor ends
    ''' early when it stays Nothing.
    ''' </summary>
    Private ndRootHL As TreeNode = Nothing
    ''' <summary>
    ''' Top "Hierarchical Level" node of the view; parameters also named ndRoot hide this field
    ''' inside FindHlRoot, BuildTree and FindName.
    ''' </summary>
    Private ndRoot As TreeNode
    Private maHL() As recHL
    ''' <summary>
    ''' Count of used slots in maHL, which grows one slot at a time with ReDim Preserve; as a Short
    ''' it holds at most 32767.
    ''' </summary>
    Private nHL As Short = 0
    Private mbDirty As Boolean 'true-tree changed
    Private mnNextId As Integer
    ''' <summary>
    ''' Nonzero once any step fails; each later step of the constructor is then skipped.
    ''' </summary>
    Private mnError As Integer = 0

    Public Sub New(ByVal tvD As TreeView, ByRef tvH As TreeView)
        Dim nodD, nd As Edi.BinFile.clsNodeD
        Dim nId As Integer

        ndRootHL = FindHlRoot(CType(tvD.Nodes(0), Edi.BinFile.clsNodeD))
        If ndRootHL Is Nothing = True Then
            MsgBox("No HL found in this document.", MsgBoxStyle.Information)
            mnError = 1
            Return
        End If

        mnNextId = 0

        nodD = CType(ndRootHL.FirstNode, Edi.BinFile.clsNodeD)
        Do Until nodD Is Nothing
            nd = CType(nodD.FirstNode, Edi.BinFile.clsNodeD)
            If nd.DnodeValue <> "HL" Then
                MsgBox("Invalid HL structure." & vbCrLf & vbCrLf & "Expecting HL segment.  Found:" & nd.Text, MsgBoxStyle.Critical)
                mnError = 1
                Exit Do
            End If

            ' Four elements are needed because BuildHLtree steps NextNode three times past the id
            ' without checking for Nothing.
            If nd.GetNodeCount(False) < 4 Then
                MsgBox("Invalid HL structure." & vbCrLf & "HL segment must have 4 data elements." & vbCrLf & vbCrLf & "Invalid HL found:" & nd.Text, MsgBoxStyle.Critical)
                mnError = 1
                Exit Do
            End If
            ' mnNextId ends one past the largest numeric id, so ids 1, 2 and 5 give 6, and
            ' renumbered duplicates take 6, 7 and so on. An id with letters, which HL01 allows,
            ' is passed over.
            If Integer.TryParse(nd.FirstNode.Text, nId) AndAlso nId >= mnNextId Then
                mnNextId = nId + 1
            End If
            nodD = CType(nodD.NextNode, Edi.BinFile.clsNodeD)
        Loop

        If mnError = 0 Then
            BuildHLtree(tvH)
        End If

        If mnError = 0 Then
            BuildOrphans()
            tvH.ExpandAll()
        End If
    End Sub

    ''' <summary>
    ''' Refreshes the icon of a node whose expand state changed; Nothing is ignored.
    ''' </summary>
    Public Sub NodeCollapsed(ByVal nd As TreeNode)
        If nd Is Nothing = True Then Exit Sub
        SetNodeIcon(nd)
    End Sub

    Public Sub NodeExpanded(ByVal nd As TreeNode)
        If nd Is Nothing = True Then Exit Sub
        SetNodeIcon(nd)
    End Sub

    Private Function FindHlRoot(ByVal ndRoot As Edi.BinFile.clsNodeD) As Edi.BinFile.clsNodeD
        Dim nod As Edi.BinFile.clsNodeD
        Dim nodHL As Edi.BinFile.clsNodeD

        nodHL = Nothing

        If ndRoot Is Nothing Then
            Return nodHL
        End If

        ' Depth first, the first system node of type HLS is taken as the HL container.
        If ndRoot.DNodeType = Edi.BinFile.SDNode.System Then
            If ndRoot.DNodeSysType = Edi.BinFile.SDNodeSystem.HLS Then
                nodHL = ndRoot 'first root
                Return nodHL
            End If
        End If

        nod = CType(ndRoot.FirstNode, Edi.BinFile.clsNodeD)
        Do Until nod Is Nothing
            nodHL = FindHlRoot(nod)
            If nodHL Is Nothing = False Then Exit Do
            nod = CType(nod.NextNode, Edi.BinFile.clsNodeD)
        Loop

        Return nodHL
    End Function

    Private Function BuildHLtree(ByVal tv As TreeView) As Boolean
        Dim nd, ndC, nodC, ndHL As TreeNode
        Dim n As Short
        Dim bError As Boolean 'if false build ok
        Dim bDuplicateIDfound As Boolean
        Dim bID As Boolean

        nd = ndRootHL.FirstNode
        Do Until nd Is Nothing
            ndHL = nd.FirstNode
            ' Ids are checked only against entries already stored, so the first use of an id keeps
            ' it and later ones are renumbered: ids 1, 2, 2 are stored as 1, 2 and mnNextId.
            If DuplicateID(Trim(ndHL.FirstNode.Text)) = True Then
                ' The user is asked only once; after Yes, later duplicates are renumbered
                ' silently, while No sets nHL to zero so the build below reports an error.
                If bDuplicateIDfound = False Then
                    If MsgBox("Duplicate HL id #:" & ndHL.FirstNode.Text & vbCrLf & "Do You want me to fix it automatically ?", MsgBoxStyle.YesNo) = MsgBoxResult.No Then
                        MsgBox("You must fix all the HL segments to ensure that " & vbCrLf & "every HL segment has a unique id.", MsgBoxStyle.Information)
                        nHL = 0
                        Exit Do
                    End If
                    bDuplicateIDfound = True
                End If
                bID = True
            Else
                bID = False
            End If

            nHL += 1S
            ReDim Preserve maHL(nHL - 1)
            n = nHL - 1S
            nodC = ndHL.FirstNode
            maHL(n).ndNode = ndHL
            ' Each entry starts as an orphan until the root loop or BuildTree places it.
            maHL(n).bOrphan = True
            If bID = True Then
                ' Str puts a leading space before a non-negative number, so Str(6) is " 6" and
                ' Trim leaves "6".
                maHL(n).sId = Trim(Str(mnNextId))
                mnNextId += 1
            Else
                maHL(n).sId = Trim(nodC.Text)
            End If

            nodC = nodC.NextNode
            maHL(n).sParent = Trim(nodC.Text)

            nodC = nodC.NextNode
            maHL(n).sKey = Trim(nodC.Text)

            nodC = nodC.NextNode
            ' Empty text counts as "0" and any positive number as "1"; non-empty text goes through
            ' CInt, so it has to convert to a number.
            If nodC.Text = "" Then
                maHL(n).sChild = "0"
            ElseIf CInt(nodC.Text) > 0 Then
                maHL(n).sChild = "1"
            Else
                maHL(n).sChild = "0"
            End If
            ' The label puts the name from the first NM1 found under the entry in parentheses,
            ' followed by the entry's own text.
            maHL(n).sText = "(" & FindName(nd) & ") " & nd.Text
            nd = nd.NextNode
        Loop


        '---------------- build tree ----------------
        If nHL = 0 Then
            mnError = 1
            Return bError
        End If

        ' Entries with an empty parent go directly under this root, and each one pulls in its
        ' descendants through BuildTree.
        ndRoot = tv.Nodes.Add("Hierarchical Level")
        SetNodeIcon(ndRoot)
        For n = 0S To CShort(nHL - 1)
            If maHL(n).sParent = "" Then
                ndC = ndRoot.Nodes.Add(maHL(n).sText)
                SetNodeIcon(ndC)
                ' The tag packs id, parent, key and child separated by "*" so that GetHlId can
                ' read the id back, e.g. "2*1*22*0".
                ndC.Tag = maHL(n).sId & "*" & maHL(n).sParent & "*" & maHL(n).sKey & "*" & maHL(n).sChild
                maHL(n).bOrphan = False
                BuildTree(ndC)
            End If
        Next n
        Return bError
    End Function
    'Does Id already exist ?
    Private Function DuplicateID(ByVal sId As String) As Boolean
        Dim n As Short
        DuplicateID = False

        If nHL = 0 Then Exit Function

        For n = 0S To CShort(nHL - 1)
            If maHL(n).sId = sId Then
                DuplicateID = True
                Exit Function
            End If
        Next n
    End Function

    Private Sub BuildTree(ByVal ndRoot As TreeNode)
        Dim n As Short
        Dim ndChild As TreeNode
        Dim sParent As String

        ' The parent id to match is read back from the node's tag, not from maHL.
        sParent = GetHlId(ndRoot)

        ' Every call scans all entries. With ids 1 (no parent), 2 (parent 1) and 3 (parent 7), 1
        ' goes under the root, 2 under 1, and 3 stays an orphan.
        For n = 0S To CShort(nHL - 1)
            If maHL(n).sParent = sParent Then
                ndChild = ndRoot.Nodes.Add(maHL(n).sText)
                SetNodeIcon(ndChild)
                ndChild.Tag = maHL(n).sId & "*" & maHL(n).sParent & "*" & maHL(n).sKey & "*" & maHL(n).sChild
                maHL(n).bOrphan = False
                BuildTree(ndChild)
            End If
        Next
    End Sub

    Private Function GetHlId(ByVal nd As TreeNode) As String
        Dim sTag() As String

        sTag = Split(CStr(nd.Tag), "*")
        ' Tags built in this class hold three "*", so UBound is 3 and element 0 is the id; a tag
        ' with no "*" gives an empty id.
        If UBound(sTag) > 0 Then
            GetHlId = sTag(0)
        Else
            GetHlId = ""
        End If
    End Function
    'Any nodes with unknonw parent
    Private Sub BuildOrphans()
        Dim nd As TreeNode
        Dim n As Short
        Dim bMessage As Boolean

        ' Orphans are entries whose parent id never appeared among placed nodes, including the
        ' children of other orphans. Each one is added flat under ndRoot with its parent cleared
        ' and its child flag set to "0", and its own children are not attached beneath it.
        For n = 0S To CShort(nHL - 1)
            If maHL(n).bOrphan = True Then
                If bMessage = False Then
                    bMessage = True
                    MsgBox("There are node(s) with unknown parent." & vbCrLf & "These node(s) are saved as the top level HL nodes.", MsgBoxStyle.Information)
                End If
                nd = ndRoot.Nodes.Add(maHL(n).sText)
                SetNodeIcon(nd)
                maHL(n).sParent = ""
                maHL(n).sChild = "0"
                nd.Tag = maHL(n).sId & "*" & maHL(n).sParent & "*" & maHL(n).sKey & "*" & maHL(n).sChild
            End If
        Next
    End Sub
    'Finds name in NM1
    Private Function FindName(ByVal ndRoot As TreeNode) As String
        FindName = ""
        If ndRoot Is Nothing Then Exit Function
        Dim nd As TreeNode

        ' For NM1 the third element is taken as the last name, and a non-empty fourth element is
        ' put in front, so elements A, B, C, D give "D C".
        If ndRoot.Text = "NM1" Then
            If ndRoot.FirstNode Is Nothing Then Exit Function
            nd = ndRoot.FirstNode
            If nd Is Nothing Then Exit Function
            nd = nd.NextNode
            If nd Is Nothing Then Exit Function
            nd = nd.NextNode
            If nd Is Nothing Then Exit Function
            FindName = nd.Text  'last name
            nd = nd.NextNode
            If nd Is Nothing Then Exit Function
            If nd.Text <> "" Then
                FindName = nd.Text & " " & FindName '1st name
            End If
        Else
            ' Other nodes are searched depth-first until one yields a non-empty name; FindName
            ' with an argument is a recursive call, while bare FindName is the return value, which
            ' stays empty when no NM1 is found.
            nd = ndRoot.FirstNode
            Do Until nd Is Nothing
                FindName = FindName(nd)
                If FindName <> "" Then Exit Do
                nd = nd.NextNode
            Loop
        End If
    End Function
    'set icon for row 1
    Private Sub SetNodeIcon(ByVal nd As TreeNode)
        ' The keys "open" and "closed" refer to images in the tree view's ImageList; the icon
        ' reflects IsExpanded at the moment of the call.
        If nd.IsExpanded = True Then
            nd.ImageKey = "open"
            nd.SelectedImageKey = "open"
        Else
            nd.ImageKey = "closed"
            nd.SelectedImageKey = "closed"
        End If
    End Sub

End Class
End Namespace
