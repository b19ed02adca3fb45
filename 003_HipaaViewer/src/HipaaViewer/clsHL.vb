' Builds a second tree view that shows a document's HL segments by their parent-child links. The
' constructor finds the node whose DnodeId is "HLS", checks that each of its children starts with
' an HL segment of at least four elements, and computes the next free numeric id. BuildHLtree
' copies each HL into maHL, renumbering duplicate ids with the user's consent, puts HLs with no
' parent under a "Hierarchical Level" node and recurses through BuildTree; BuildOrphans then lists
' any HL not reached. Each display node's Tag holds "id*parent*key*child", which BuildTree reads
' back through GetHlId, and mnError skips later steps once a check fails.
Option Strict Off
Option Explicit On
Namespace HipaaViewer
    Public Class clsHL
        ' hierarchical relationship
        Private ndRootHL As System.Windows.Forms.TreeNode
        ''' <summary>
        ''' Top node "Hierarchical Level" in the output tree; parameters named ndRoot in FindHlRoot,
        ''' BuildTree and FindName shadow this field.
        ''' </summary>
        Private ndRoot As System.Windows.Forms.TreeNode
        ''' <summary>
        ''' One record per HL in document order; only the first nHL entries count.
        ''' </summary>
        Private maHL() As recHL
        Private nHL As Short
        Private mbDirty As Boolean
        ''' <summary>
        ''' One above the largest numeric HL id seen; ids given to duplicates are taken from here.
        ''' </summary>
        Private mnNextId As Integer
        ''' <summary>
        ''' Set to 1 by any failed check so that later build steps are skipped.
        ''' </summary>
        Private mnError As Integer

        ''' <summary>
        ''' sId, sParent and sKey come from the HL's first three elements; sChild is "1" when the
        ''' fourth is a positive number, else "0". sText is the loop's text prefixed by the name
        ''' FindName finds in parentheses. bOrphan stays True until the record is placed under a
        ''' parent.
        ''' </summary>
        Private Structure recHL
            Dim sId As String
            Dim sParent As String
            Dim sChild As String
            Dim sKey As String
            Dim sText As String
            Dim bOrphan As Boolean
            Dim ndNode As System.Windows.Forms.TreeNode
        End Structure

        ''' <summary>
        ''' Nodes of tvD are read as clsNodeD to reach DnodeId; each child of the HLS node must hold
        ''' its HL segment as first child, with the segment's elements as that node's children.
        ''' </summary>
        Public Sub New(ByVal tvD As System.Windows.Forms.TreeView, ByRef tvH As System.Windows.Forms.TreeView)
            Dim ndHL1, ndHL2 As clsNodeD
            Dim n As Integer

            ' find the root for the HL
            ndRootHL = Nothing
            nHL = 0
            mnError = 0
            ndRootHL = FindHlRoot(tvD.Nodes(0))
            If ndRootHL Is Nothing Then
                MsgBox("No HL found in this document.", MsgBoxStyle.ApplicationModal Or MsgBoxStyle.Information Or MsgBoxStyle.OKOnly)
                mnError = 1
                Exit Sub
            End If

            ' evaluate what is the next id to use
            mnNextId = 0
            ' With ids 1, 2 and 5 this loop leaves mnNextId at 6.
            ndHL1 = ndRootHL.FirstNode
            Do Until ndHL1 Is Nothing
                ndHL2 = ndHL1.FirstNode
                ' check for possible format error
                If StrComp(ndHL2.DnodeId, "HL") <> 0 Then
                    MsgBox("Invalid HL structure." & vbCrLf & vbCrLf & "Expecting HL segment.  Found:" & ndHL2.Text, MsgBoxStyle.ApplicationModal Or MsgBoxStyle.Critical Or MsgBoxStyle.OKOnly)
                    mnError = 1
                    Exit Sub
                ElseIf ndHL2.GetNodeCount(False) < 4 Then
                    MsgBox("Invalid HL structure." & vbCrLf & "HL segment must have 4 data elements." & vbCrLf & vbCrLf & "Invalid HL found:" & ndHL2.Text, MsgBoxStyle.ApplicationModal Or MsgBoxStyle.Critical Or MsgBoxStyle.OKOnly)
                    mnError = 1
                    Exit Sub
                End If

                ' An id with letters, which HL01 allows, is passed over.
                If Integer.TryParse(ndHL2.FirstNode.Text, n) AndAlso n >= mnNextId Then mnNextId = n + 1

                ndHL1 = ndHL1.NextNode
            Loop

            ' build the HL tree
            If mnError = 0 Then BuildHLtree(tvH)

            ' build the orphans
            If mnError = 0 Then BuildOrphans()

        End Sub

        ''' <summary>
        ''' Depth-first search returning the first node whose DnodeId is "HLS", or Nothing.
        ''' </summary>
        Private Function FindHlRoot(ByVal ndRoot As clsNodeD) As System.Windows.Forms.TreeNode
            Dim ndChild As System.Windows.Forms.TreeNode

            FindHlRoot = Nothing
            If ndRoot Is Nothing Then Exit Function
            If StrComp(ndRoot.DnodeId, "HLS") = 0 Then
                FindHlRoot = ndRoot
            Else
                ndChild = ndRoot.FirstNode
                Do Until ndChild Is Nothing
                    FindHlRoot = FindHlRoot(ndChild)
                    If Not FindHlRoot Is Nothing Then Exit Do

                    ndChild = ndChild.NextNode
                Loop
            End If
        End Function

        Private Function BuildHLtree(ByVal tv As System.Windows.Forms.TreeView) As Boolean
            Dim ndHL1, ndHL2 As System.Windows.Forms.TreeNode
            Dim ndChild As System.Windows.Forms.TreeNode
            Dim i As Short
            Dim j As Short
            Dim k As Short
            Dim dupes As Boolean
            Dim s() As String
            Dim id As Integer

            dupes = False

            ' check for duplicate ids
            ndHL1 = ndRootHL.FirstNode
            ' Each loop under the HLS node gives one record; DuplicateID compares only with
            ' records already stored, so the first use of an id keeps it and later uses are
            ' renumbered.
            Do Until ndHL1 Is Nothing
                ndHL2 = ndHL1.FirstNode
                If DuplicateID(Trim(ndHL2.FirstNode.Text)) Then
                    If Not dupes Then
                        ' Only the first duplicate asks; after Yes the rest are renumbered without
                        ' asking. No sets nHL to 0, which fails the check below, so no tree is
                        ' built.
                        If MsgBox("Duplicate HL id #:" & ndHL2.FirstNode.Text & vbCrLf & "Do You want me to fix it automatically ?", MsgBoxStyle.ApplicationModal Or MsgBoxStyle.YesNo) = MsgBoxResult.No Then
                            MsgBox("You must fix all the HL segments to ensure that " & vbCrLf & "every HL segment has a unique id.", MsgBoxStyle.ApplicationModal Or MsgBoxStyle.Information Or MsgBoxStyle.OKOnly)
                            nHL = 0
                            Exit Do
                        End If
                        dupes = True
                    End If
                    k = 1
                Else
                    k = 0
                End If

                ' save the hl info
                nHL = nHL + 1
                ReDim Preserve maHL(nHL - 1)
                j = nHL - 1
                ndChild = ndHL2.FirstNode
                maHL(j).ndNode = ndHL2
                maHL(j).bOrphan = True
                If k > 0 Then
                    ' assign a new id
                    maHL(j).sId = Trim(Str(mnNextId))
                    mnNextId = mnNextId + 1
                Else
                    maHL(j).sId = Trim(ndChild.Text)
                End If
                ndChild = ndChild.NextNode
                maHL(j).sParent = Trim(ndChild.Text)
                ndChild = ndChild.NextNode
                maHL(j).sKey = Trim(ndChild.Text)
                ndChild = ndChild.NextNode
                ' An empty fourth element counts as no children.
                If StrComp(ndChild.Text, "") = 0 Then
                    maHL(j).sChild = "0"
                Else
                    If CInt(ndChild.Text) > 0 Then
                        maHL(j).sChild = "1"
                    Else
                        maHL(j).sChild = "0"
                    End If
                End If

                ' get the description for the item
                maHL(j).sText = "(" & FindName(ndHL1) & ") " & ndHL1.Text

                ndHL1 = ndHL1.NextNode
            Loop

            ' check if there is actually a hierarchy
            If nHL = 0 Then
                mnError = 1
                Exit Function
            End If

            ' create the top root for showing the heirchaircal level 
            ndRoot = tv.Nodes.Add("Hierarchical Level")

            ' set the level 0 and call the recursive routine Build tree
            For i = 0 To nHL - 1
                If StrComp(maHL(i).sParent, "") = 0 Then
                    ndHL1 = ndRoot.Nodes.Add(maHL(i).sText)
                    ndHL1.Expand()
                    ndHL1.Tag = maHL(i).sId & "*" & maHL(i).sParent & "*" & maHL(i).sKey & "*" & maHL(i).sChild
                    maHL(i).bOrphan = False
                    BuildTree(ndHL1)
                End If
            Next i

            ' Expands the top node and any siblings that follow it in the view.
            ndRoot.Expand()
            ndHL1 = ndRoot
            Do Until ndHL1 Is Nothing
                ndHL1.Expand()
                ndHL1 = ndHL1.NextNode
            Loop

        End Function

        ''' <summary>
        ''' Exact match, after the caller trims, against the first nHL records only.
        ''' </summary>
        Private Function DuplicateID(ByVal sId As String) As Boolean
            Dim i As Short

            ' init
            DuplicateID = False
            If nHL = 0 Then Exit Function

            ' process each row
            For i = 0 To nHL - 1
                If StrComp(maHL(i).sId, sId) = 0 Then
                    DuplicateID = True
                    Exit Function
                End If
            Next i
        End Function

        ''' <summary>
        ''' Adds under ndRoot every record whose parent equals ndRoot's id, read from its Tag, then
        ''' recurses into each added node.
        ''' </summary>
        Private Sub BuildTree(ByVal ndRoot As System.Windows.Forms.TreeNode)
            Dim ndHL As System.Windows.Forms.TreeNode
            Dim i As Short
            Dim sId As String

            sId = GetHlId(ndRoot)

            For i = 0 To nHL - 1
                If StrComp(maHL(i).sParent, sId) = 0 Then
                    ndHL = ndRoot.Nodes.Add(maHL(i).sText)
                    ndHL.Expand()
                    ndHL.Tag = maHL(i).sId & "*" & maHL(i).sParent & "*" & maHL(i).sKey & "*" & maHL(i).sChild
                    maHL(i).bOrphan = False
                    BuildTree(ndHL)
                End If
            Next i
        End Sub

        ''' <summary>
        ''' Returns the first field of the Tag, or empty when the Tag has no "*".
        ''' </summary>
        Private Function GetHlId(ByVal nd As System.Windows.Forms.TreeNode) As String
            Dim a() As String
            a = Split(nd.Tag, "*")
            If UBound(a) > 0 Then
                GetHlId = a(0)
            Else
                GetHlId = ""
            End If
        End Function

        ''' <summary>
        ''' Orphans go under the top node with parent cleared and child flag "0", so the Tag matches
        ''' their new place; the message appears once. An orphan's own children are unreached too,
        ''' so they are listed beside it rather than below it.
        ''' </summary>
        Private Sub BuildOrphans()
            Dim bDone As Boolean
            Dim i As Short
            Dim ndHL As System.Windows.Forms.TreeNode

            bDone = False
            For i = 0 To nHL - 1
                If maHL(i).bOrphan Then
                    If Not bDone Then
                        bDone = True
                        MsgBox("There are node(s) with unknown parent." & vbCrLf & "These node(s) are saved as the top level HL nodes.", MsgBoxStyle.Information Or MsgBoxStyle.OKOnly)
                    End If
                    ndHL = ndRoot.Nodes.Add(maHL(i).sText)
                    ndHL.Expand()
                    maHL(i).sParent = ""
                    maHL(i).sChild = "0"
                    ndHL.Tag = maHL(i).sId & "*" & maHL(i).sParent & "*" & maHL(i).sKey & "*" & maHL(i).sChild
                End If
            Next i

        End Sub

        ''' <summary>
        ''' Depth-first search for the first node with text "NM1" that yields a non-empty name: its
        ''' third element, prefixed by the fourth when that is not empty. Elements "IL", "1", "DOE",
        ''' "JOHN" give "JOHN DOE"; with no match the HL text starts with "() ".
        ''' </summary>
        Private Function FindName(ByVal ndRoot As System.Windows.Forms.TreeNode) As String
            Dim ndHL1, ndHL2 As System.Windows.Forms.TreeNode

            FindName = ""
            If ndRoot Is Nothing Then Exit Function
            If StrComp(ndRoot.Text, "NM1") = 0 Then
                ' find the name
                If Not ndRoot.FirstNode Is Nothing Then
                    ndHL1 = ndRoot.FirstNode
                    ' 1000A NM102 (H)= 2=indiv, 1=organization NON SV
                    If Not ndHL1 Is Nothing Then
                        ndHL1 = ndHL1.NextNode
                        ' 1000A NM103
                        If Not ndHL1 Is Nothing Then
                            ndHL1 = ndHL1.NextNode
                            ' 1000A NM104, last name or payer name
                            If Not ndHL1 Is Nothing Then
                                FindName = ndHL1.Text
                                ndHL1 = ndHL1.NextNode
                                ' 1000A NM105
                                If Not ndHL1 Is Nothing Then
                                    If StrComp(ndHL1.Text, "") <> 0 Then
                                        FindName = ndHL1.Text & " " & FindName
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
            Else
                ndHL1 = ndRoot.FirstNode
                Do Until ndHL1 Is Nothing
                    FindName = FindName(ndHL1)
                    If StrComp(FindName, "") <> 0 Then Exit Do
                    ndHL1 = ndHL1.NextNode
                Loop
            End If
        End Function
    End Class
End Namespace
