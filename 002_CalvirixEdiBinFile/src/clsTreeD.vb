''' <summary>
''' Parses a delimited EDI file into a TreeView of clsNodeD document nodes by walking a clsNodeS
''' schema tree in step with the segments read, then turns the built tree into positioned PrintField
''' items for a form. Build splits each segment into maElements, and MatchNode moves the shared
''' schema cursor ndS until a plain segment, loop, HL level, e-loop or e-segment accepts the segment
''' or matching fails. Entering a loop or level pushes the schema position and the current document
''' loop node onto two parallel stacks, and NextSchemaNode pops them when a sibling list runs out.
''' After the first failure, every remaining segment is added under the root as an error node.
''' Printing needs a built tree: PrintFormConstant sets the form origin and defines variables,
''' PrintForm must follow for variable math to find them, and PrintFormVariables emits the totals
''' accumulated so far.
''' </summary>
Public Class clsTreeD

    ''' <summary>
    ''' Schema positions saved on entering a loop or level and restored by NextSchemaNode. They are
    ''' always pushed and popped together with moStackD, so both stacks stay the same depth.
    ''' </summary>
    Private moStackS As Stack
    ''' <summary>
    ''' Document loop nodes paired one for one with moStackS entries, so a pop restores the schema
    ''' position and its document parent together.
    ''' </summary>
    Private moStackD As Stack
    ''' <summary>
    ''' First error of a Build run. Once it is non-empty, Build stops matching and files each later
    ''' segment as an error node.
    ''' </summary>
    Private msError As String
    ''' <summary>
    ''' Shared cursor moved by the Match functions and NextSchemaNode; Nothing means the schema is
    ''' exhausted. Parameters and locals named ndS in the key matchers and PrintFormTree hide this
    ''' field.
    ''' </summary>
    Private ndS As clsNodeS 'current schema node
    ''' <summary>
    ''' Document node that new nodes attach under. It starts as the root, is replaced through the
    ''' ByRef parameters of MatchLoop, MatchHL and MatchEloop when a loop or level opens, and is
    ''' restored by PopNode.
    ''' </summary>
    Private mndSystemLoop As clsNodeD
    ''' <summary>
    ''' The current segment split on the element delimiter. maElements(0) is the segment code and
    ''' maElements(i) is element i.
    ''' </summary>
    Private maElements() As String
    Private mbDebug As Boolean
    Private moTrace As clsTrace
    ''' <summary>
    ''' Form origin taken from the root schema node's last FormPrintLocation instruction.
    ''' SetPrintArea adds it to every position, and Build resets it to 0.
    ''' </summary>
    Private mnFormX As Integer
    Private mnFormY As Integer
    ''' <summary>
    ''' Form variables keyed by trimmed, uppercased name. FormVariableDefine creates them and
    ''' FormVarMathOperation accumulates into them; each Build starts a new table.
    ''' </summary>
    Private moVariables As Hashtable

    Private mnTableX As Integer
    Private mnTableY As Integer
    Private mnTableDelta As Integer
    Private mnFirstRow As Integer
    Private mnLastRow As Integer
    Private mnCurrentRow As Integer

    ''' <summary>
    ''' NotMatched lets MatchNode advance the schema cursor and try again, while Failed ends the
    ''' search. Where a failing function sets no message, Build supplies a generic one.
    ''' </summary>
    Private Enum Result
        Matched = 1
        NotMatched = 2
        Failed = 3
    End Enum

    Public Function Build(ByRef tvD As TreeView, _
                          ByVal sFile As String, _
                          ByVal ndRootS As clsNodeS, _
                          ByVal nDelimiter As Integer, _
                          ByVal nSelimiter As Integer, _
                          ByVal nCelimiter As Integer, _
                          ByRef sError As String) As clsNodeD

        ' Converts the character codes with Chr and forwards them to the Char overload.
        Return Build(tvD, _
                     sFile, _
                     ndRootS, _
                     Chr(nDelimiter), _
                     Chr(nSelimiter), _
                     Chr(nCelimiter), _
                     sError)
    End Function

    ''' <summary>
    ''' Returns the document root even when matching fails, with sError holding the message, or an
    ''' empty string on success. If an exception is raised before the root exists, Nothing is
    ''' returned.
    ''' </summary>
    Public Function Build(ByRef tvD As TreeView, _
                          ByVal sFile As String, _
                          ByVal ndRootS As clsNodeS, _
                          ByVal cDelimiter As Char, _
                          ByVal cSelimiter As Char, _
                          ByVal cCelimiter As Char, _
                          ByRef sError As String) As clsNodeD
        'Logic:
        'push root node onto the stack
        'set current node as root node
        'get first segment
        'parse the segment
        'match the node in the schema
        'if error in matching segment then build an Derror segment for the remainder of the file.
        'if matched and it was a system line then
        '   push schema node(next is current)
        '   push document node as systemLoop or systemSegment
        'if matched then
        '   get node match the segment code
        '   build node and set the document parent to built node.
        'loop until schema node is empty
        'pop the node of the stack for next segment

        Dim ndDRoot As clsNodeD
        Dim oFile As clsEdiFileIO
        Dim sSegment As String

        ' All parse state is recreated on each call, so one instance can build repeatedly.
        moStackS = New Stack
        moStackD = New Stack

        mndSystemLoop = Nothing
        mnFormX = 0
        mnFormY = 0

        moVariables = New Hashtable
        msError = ""
        mbDebug = False

        If mbDebug = True Then
            moTrace = New clsTrace
            moTrace.open("C:\EdiTrace.txt")
        End If
        Try
            ' Paired with EndUpdate in Finally so the TreeView resumes drawing even when parsing
            ' throws.
            tvD.BeginUpdate()
            tvD.Nodes.Clear()
            ndS = ndRootS.FirstNode 'skip node 0 (this is the root)
            'Build the root node(dnode) of document tree:
            ndDRoot = New clsNodeD(ndS, sFile)
            tvD.Nodes.Add(ndDRoot)
            ' The root becomes the current loop node and is pushed with the starting schema
            ' position, giving NextSchemaNode an outermost level to pop back to.
            mndSystemLoop = ndDRoot
            PushNode()
            oFile = New clsEdiFileIO()
            ' Open receives the segment terminator. A result of zero or less reads nothing, and
            ' only the root comes back, with no error.
            If oFile.Open(sFile, cSelimiter) > 0 Then
                Do
                    sSegment = oFile.GetSegment
                    If sSegment Is Nothing Then
                        Exit Do
                    End If
                    ' For example, with '*' as the delimiter, "N1*ST*NAME" gives ("N1", "ST",
                    ' "NAME"). Trimming first keeps line breaks around the segment out of the code
                    ' and the last element.
                    maElements = sSegment.Trim.Split(cDelimiter)
                    ' After an error, segments skip matching and fall through to the error node
                    ' below.
                    If msError.Length = 0 Then
                        If mbDebug Then
                            moTrace.logNodes("Entering parseSegment:" & sSegment & "", _
                                             mndSystemLoop, ndS)
                            moTrace.log("" & _
                                "" & vbTab & "systemLoop=" & _
                                mndSystemLoop.Text)
                        End If
                        ' NotMatched here means ndS ran out of schema nodes. Either outcome is a
                        ' failure, and the current loop node is expanded to show where parsing
                        ' stopped.
                        If MatchNode(cCelimiter) <> Result.Matched Then
                            If msError.Length = 0 Then
                                msError = "Segment matching failed." & vbCrLf & _
                                          "Failed segment:" & sSegment
                            End If
                            If mndSystemLoop IsNot Nothing Then
                                mndSystemLoop.Expand()
                                mndSystemLoop.EnsureVisible()
                            End If
                        End If
                    End If
                    ' Because this check follows the matching step, the segment that just failed
                    ' becomes the first error node, followed by each later segment.
                    If msError.Length > 0 Then
                        BuildErrorDNode(sSegment, ndDRoot)
                    End If
                Loop
            End If
        Catch ex As Exception
            ' Replaces any earlier message and stops reading; the partial tree built so far stays
            ' in the TreeView.
            msError = "Parsing exception:" & ex.Message
        Finally
            tvD.EndUpdate()
            If mbDebug = True Then
                moTrace.Close()
            End If
        End Try

        sError = msError
        Return ndDRoot
    End Function

    Public Sub PrintFormConstant(ByVal ndRoot As clsNodeD, _
                                 ByVal oPrintItems As ArrayList)
        Dim oItem As PrintField
        Dim oInst As FormPrintInstruction

        ' Only the root schema node's own instructions are read, with no walk into the tree.
        If (ndRoot IsNot Nothing) AndAlso _
            (ndRoot.DnodeSchema IsNot Nothing) Then
            ' The first pass sets the origin before any fixed string is placed, whatever the
            ' instruction order. If there are several location instructions, the last one wins.
            For Each oInst In ndRoot.DnodeSchema.FormPrintInstructions
                If oInst.mnPrintType = FormPrintType.FormPrintLocation Then
                    mnFormX = oInst.mnPrintX
                    mnFormY = oInst.mnPrintY
                End If
            Next oInst
            For Each oInst In ndRoot.DnodeSchema.FormPrintInstructions
                Select Case oInst.mnPrintType
                    Case FormPrintType.FormPrintFixString
                        oItem = New PrintField()
                        ' Uses table offset 0, so a zero X or Y stays zero and SetPrintArea
                        ' reports it. Here sPrintData is printed literally, not used as a format
                        ' as in AddPrintItem.
                        SetPrintArea(oItem, 0, oInst.mnPrintX, oInst.mnPrintY, oInst.mnPrintW, oInst.mnPrintH) 'mnFormX. mnFormY
                        oItem.sData = oInst.sPrintData
                        oPrintItems.Add(oItem)
                    Case FormPrintType.FormPrintVariable
                        FormVariableDefine(oInst)
                End Select
            Next oInst
        End If
    End Sub

    Public Sub PrintFormVariables(ByVal ndRoot As clsNodeD, _
                                  ByVal oPrintItems As ArrayList)
        Dim oItem As PrintField
        Dim oVar As clsFormVariable
        Dim oEntry As DictionaryEntry

        ' Hashtable order is unspecified, but each item carries its own position. For example, a
        ' total of 12.5 with format "$" prints "$12.50".
        For Each oEntry In moVariables
            oVar = CType(oEntry.Value, clsFormVariable)
            oItem = New PrintField()
            SetPrintArea(oItem, 0, oVar.mnX, oVar.mnY, oVar.mnW, oVar.mnH)
            oItem.sData = FormatString(oVar.mnValue.ToString, oVar.msFormat)
            oPrintItems.Add(oItem)
        Next oEntry
    End Sub

    Public Sub PrintForm(ByVal ndRoot As clsNodeD, _
                        ByVal oPrintItems As ArrayList, _
                        ByVal sScope As String)

        ' Scope filtering happens in AddPrintItem, where only instructions whose scope equals
        ' sScope exactly are emitted.
        mnTableX = 0
        mnTableY = 0
        PrintFormTree(ndRoot, oPrintItems, sScope, 0)
    End Sub

    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    'Private Subs
    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''

    Private Function MatchNode(ByVal cCelimiter As Char) As Result
        ' After a plain segment matches, ndS stays on it, so the next segment is tried there first
        ' and repeats are allowed as far as RepeatOk permits. If ndS becomes Nothing, the result
        ' stays NotMatched.
        Dim nRet As Result

        nRet = Result.NotMatched
        Do While (nRet = Result.NotMatched) And _
                 (ndS IsNot Nothing)
            Select Case (ndS.SnodeType)
                Case SDNode.Segment
                    nRet = MatchSegment(mndSystemLoop, cCelimiter)
                Case SDNode.System
                    Select Case ndS.SnodeSystemType
                        Case SDNodeSystem.LS
                            nRet = MatchLoop(mndSystemLoop)
                        Case SDNodeSystem.HLS
                            nRet = MatchHL(mndSystemLoop, cCelimiter)
                        Case SDNodeSystem.ELS
                            nRet = MatchEloop(mndSystemLoop, cCelimiter)
                        Case SDNodeSystem.ESS
                            nRet = MatchEsegment(mndSystemLoop, cCelimiter)
                        Case Else
                            msError = "Unknown system segment:" & ndS.NodeId
                            nRet = Result.Failed
                    End Select
                Case Else
                    msError = "Unknown Schema node:" & ndS.SnodeType
                    nRet = Result.Failed
            End Select
            Select Case nRet
                Case Result.NotMatched
                    NextSchemaNode()
                Case Result.Matched
                    ' This applies only when ndS is still a non-e-segment system node after the
                    ' match. If it cannot repeat under the current loop node, the cursor moves
                    ' past it.
                    If (ndS.SnodeType = SDNode.System) And _
                        (ndS.SnodeSystemType <> SDNodeSystem.ESS) Then
                        If ndS.RepeatOk(mndSystemLoop) = False Then
                            NextSchemaNode()
                        End If
                    End If
                    Exit Do
                Case Result.Failed
                    Exit Do 'msError string should be set already
            End Select
        Loop

        Return nRet
    End Function

    Private Function MatchSegment(ByVal ndDocParent As clsNodeD, _
                                  ByVal cCelimiter As Char) As Result
        'Matched either
        '1. Segment code and key
        '2. Segment code="XXX" and key="" which matches all segments
        Dim nRows As Integer

        ' Element 1 is read only after the code has matched.
        If (maElements(0) = ndS.NodeId) AndAlso _
           (MatchSegmentKey(ndS, maElements(1), cCelimiter)) AndAlso _
           (ndS.RepeatOk(mndSystemLoop)) Then
            MatchSegment = Result.Matched
            BuildSegmentNode(ndDocParent, ndS)
        ElseIf (ndS.NodeId = "XXX") Then
            '2. Segment code="XXX" and key="" 
            '   This wildcard segment matches everything EXCEPT structure codes
            '   such as IEA, GE, or SE
            If (maElements(0) = "IEA") Or _
               (maElements(0) = "GE") Or _
               (maElements(0) = "SE") Then
                ' For example, "SE*12*0001" returns NotMatched, so MatchNode moves on to the
                ' schema nodes after the wildcard.
                MatchSegment = Result.NotMatched
            Else
                MatchSegment = Result.Matched
                BuildSegmentNode(ndDocParent, ndS)
            End If
        Else
            ' A required node that did not match fails only if the schema node reports a zero
            ' count for the current loop node. Once it has been seen there, moving past it is
            ' allowed.
            If ndS.Usage = Usage.Required Then
                Debug.Assert(mndSystemLoop IsNot Nothing)
                nRows = ndS(mndSystemLoop)
                If nRows > 0 Then
                    MatchSegment = Result.NotMatched
                Else
                    MatchSegment = Result.Failed
                End If
            Else
                MatchSegment = Result.NotMatched
            End If
        End If
    End Function

    ''' <summary>
    ''' A loop is entered when the segment carries the code of the loop's first child and
    ''' MatchLoopKey accepts it. The push saves the loop node itself, so when its children run out,
    ''' PopNode returns ndS to the loop node and NextSchemaNode's RepeatMax check decides whether
    ''' the next segment may start another pass.
    ''' </summary>
    Private Function MatchLoop(ByRef ndDocParent As clsNodeD) As Result
        Dim ndSma As clsNodeS
        Dim ndDma As clsNodeD
        Dim nRows As Integer

        ndSma = ndS.FirstNode
        ' A loop that does not lead with a plain segment cannot be recognised by its first
        ' segment, so it is reported as a schema problem.
        If ndSma.SnodeType <> SDNode.Segment Then
            msError = "1st segment in a loop is not regular segment:" & ndS.Text
            MatchLoop = Result.Failed
        Else
            MatchLoop = Result.NotMatched
            If (maElements(0) = ndSma.NodeId) AndAlso _
                        (MatchLoopKey(ndS)) Then
                PushNode()
                ' LS nodes are not in BuildSystemNode's reuse list, so each pass of the loop gets
                ' its own document node, holding its lead segment.
                ndDma = BuildSystemNode(ndDocParent, ndS)
                BuildSegmentNode(ndDma, ndSma)
                ' Called with the field mndSystemLoop, this ByRef assignment makes the new pass
                ' the current loop node.
                ndDocParent = ndDma
                ndS = ndSma
                MatchLoop = Result.Matched
            ElseIf ndSma.Usage = Usage.Required Then
                Debug.Assert(mndSystemLoop IsNot Nothing)
                nRows = ndS(mndSystemLoop)
                If nRows > 0 Then
                    MatchLoop = Result.NotMatched
                Else
                    MatchLoop = Result.Failed
                End If
            Else
                MatchLoop = Result.NotMatched
            End If
        End If
        Return (MatchLoop)
    End Function

    ''' <summary>
    ''' The outer HL container is reused through BuildSystemNode once one exists, and each level
    ''' gets its own child from BuildSystemNode2. Because the HL system node is pushed, exhausting a
    ''' level's children returns the cursor to it, and the next HL segment is matched against the
    ''' variants again.
    ''' </summary>
    Private Function MatchHL(ByRef ndDocParent As clsNodeD, _
                             ByVal cCelimiter As Char) As Result
        Dim ndSma As clsNodeS
        Dim ndDma As clsNodeD
        Dim ndDma2 As clsNodeD

        ' Only an HL segment can open an HL level. maElements(3) is the element that selects which
        ' child variant (level) applies. The first variant whose key matches and can still repeat
        ' wins.
        If maElements(0) <> "HL" Then Return Result.NotMatched

        ndSma = ndS.FirstNode
        Do Until ndSma Is Nothing
            If MatchKey(ndSma, maElements(3), cCelimiter) AndAlso _
               (ndSma.RepeatOk(mndSystemLoop)) Then
                PushNode()
                ndDma = BuildSystemNode(ndDocParent, ndS)
                ndDma2 = BuildSystemNode2(ndDma, ndSma)
                BuildSegmentNode(ndDma2, ndSma.FirstNode)
                ndDocParent = ndDma2
                ' The cursor moves onto the variant's first child, the schema node for the HL
                ' segment already placed, so following segments continue from there.
                ndS = ndSma.FirstNode
                Return Result.Matched
            End If
            ndSma = ndSma.NextNode
        Loop

        Return Result.NotMatched
    End Function

    ''' <summary>
    ''' Nothing is considered unless the first variant's first child is a plain segment with the
    ''' current code. The variant is then chosen by the element at the e-loop's KeyDEPosition, with
    ''' the same push and cursor handling as MatchHL.
    ''' </summary>
    Private Function MatchEloop(ByRef ndDocParent As clsNodeD, _
                                ByVal cCelimiter As Char) As Result
        Dim ndSma As clsNodeS
        Dim ndDma As clsNodeD
        Dim ndDma2 As clsNodeD
        Dim nKeyDEPosition As Short

        If ndS.FirstNode Is Nothing Then Return Result.NotMatched

        ndSma = ndS.FirstNode.FirstNode
        If ndSma Is Nothing Then Return Result.NotMatched

        If (ndSma.SnodeType <> SDNode.Segment) Or _
           (ndSma.NodeId <> maElements(0)) Then Return Result.NotMatched

        nKeyDEPosition = ndS.KeyDEPosition

        ndSma = ndS.FirstNode
        Do Until ndSma Is Nothing
            ' As in MatchLoopKey, a key position past the last element never matches.
            If nKeyDEPosition <= UBound(maElements) AndAlso _
               MatchKey(ndSma, maElements(nKeyDEPosition), cCelimiter) AndAlso _
               (ndSma.RepeatOk(mndSystemLoop)) Then
                PushNode()
                ndDma = BuildSystemNode(ndDocParent, ndS)
                ndDma2 = BuildSystemNode2(ndDma, ndSma)
                BuildSegmentNode(ndDma2, ndSma.FirstNode)
                ndDocParent = ndDma2
                ndS = ndSma.FirstNode
                Return Result.Matched
            End If
            ndSma = ndSma.NextNode
        Loop

        Return Result.NotMatched
    End Function

    ''' <summary>
    ''' No push and no cursor move occur. The segment goes under a reused or new system node, and
    ''' ndS stays on the e-segment node, so consecutive matching segments gather under one
    ''' container. ndDocParent is ByVal, so the current loop node does not change.
    ''' </summary>
    Private Function MatchEsegment(ByVal ndDocParent As clsNodeD, _
                                   ByVal cCelimiter As Char) As Result
        Dim ndSma As clsNodeS
        Dim ndDma As clsNodeD
        Dim nKeyDEPosition As Integer

        ndSma = ndS.FirstNode
        If ndSma Is Nothing Then Return Result.NotMatched

        ' Only the first variant's code is checked against the segment. Later variants are told
        ' apart by key alone.
        If (ndSma.SnodeType <> SDNode.Segment) Or _
           (ndSma.NodeId <> maElements(0)) Then Return Result.NotMatched

        nKeyDEPosition = ndS.KeyDEPosition
        Do Until ndSma Is Nothing
            If nKeyDEPosition <= UBound(maElements) AndAlso MatchKey(ndSma, maElements(nKeyDEPosition), cCelimiter) Then
                ndDma = BuildSystemNode(ndDocParent, ndS)
                BuildSegmentNode(ndDma, ndSma)
                Return Result.Matched
            End If
            ndSma = ndSma.NextNode
        Loop

        Return Result.NotMatched
    End Function

    Private Sub NextSchemaNode()
        'if next node is empty then
        '   pop schema/seg node off of the stack
        '   if max rows of segment reached then
        '       next schema node
        If ndS.NextNode Is Nothing Then
            If moStackS.Count = 0 Then
                ' With no level to return to, ndS becomes Nothing, and MatchNode ends with
                ' NotMatched, which Build records as a failure.
                MsgBox("Stack empty.")
                ndS = Nothing 'no schema node left
            Else
                ' Example: after a loop with RepeatMax 1 has run once, the pop returns to that
                ' loop node, the count reaches 1, and the recursion moves to the loop's next
                ' sibling or pops further. RepeatMax 0 means no limit, so ndS stays on the loop
                ' for another pass.
                PopNode()
                'based on max rows of the segment just popped:
                If (ndS.RepeatMax > 0) AndAlso _
                   (ndS(mndSystemLoop) >= ndS.RepeatMax) Then
                    NextSchemaNode()
                End If
            End If
        Else
            ndS = ndS.NextNode
        End If
    End Sub

    Private Function BuildSystemNode(ByVal ndDocParent As clsNodeD, _
                                     ByVal ndSma As clsNodeS) As clsNodeD
        'This is different from a segment node
        'because it is a node one level in depth
        'Such as HL, ELOOP HEADER, ELOOP DETAIL, 
        Dim ndDma As clsNodeD
        If ndSma.SnodeType <> SDNode.System Then
            MsgBox("Error:System node expected.")
            Return (Nothing)
        End If
        'validate that a node does not already exist:
        Select Case ndSma.SnodeSystemType
            Case SDNodeSystem.HLS, _
                 SDNodeSystem.ELS, _
                 SDNodeSystem.ESS
                ' Once the schema node reports a nonzero count for the current loop node, the last
                ' document node made for it is returned, so HL, e-loop and e-segment occurrences
                ' share one container.
                If ndSma(mndSystemLoop) > 0 Then
                    Return (ndSma.LastDnode)
                End If
        End Select
        ndDma = New clsNodeD(ndSma, ndSma.Description)
        ndDocParent.Nodes.Add(ndDma)
        Return (ndDma)
    End Function

    Private Function BuildSystemNode2(ByVal ndDocParent As clsNodeD, _
                                      ByVal ndSma As clsNodeS) As clsNodeD
        'This is different from a segment node, in that 
        'this is for hierarcHical levels beyond the first.
        Dim ndDma As clsNodeD
        ' Unlike BuildSystemNode, this always creates a new node, captioned with the schema
        ' description.
        ndDma = New clsNodeD(ndSma, ndSma.Description)
        ndDocParent.Nodes.Add(ndDma)
        Return (ndDma)
    End Function

    Private Sub BuildSegmentNode(ByVal ndDocParent As clsNodeD, _
                                 ByVal ndSchema As clsNodeS)
        Dim ndDma As clsNodeD
        Dim ndSma1 As clsNodeS
        Dim ndDma1 As clsNodeD
        Dim i As Integer

        ' Elements pair with the schema's element children by position and stop at whichever list
        ' ends first. For example, three element definitions with "REF*IA" give one child, and
        ' extra elements beyond the definitions get no node.
        ndDma = New clsNodeD(ndSchema, maElements(0))
        ndDocParent.Nodes.Add(ndDma)

        ndSma1 = ndSchema.FirstNode
        For i = 1 To UBound(maElements)
            If ndSma1 Is Nothing Then
                Exit For
            End If
            ndDma1 = New clsNodeD(ndSma1, maElements(i))
            If ndSma1 IsNot Nothing Then
                ndSma1 = ndSma1.NextNode
            End If
            ndDma.Nodes.Add(ndDma1)
        Next i
    End Sub

    Private Sub BuildErrorDNode(ByVal sSegment As String, _
                                ByVal ndErrorRoot As clsNodeD)
        Dim ndDma As clsNodeD

        If ndErrorRoot IsNot Nothing Then
            ' Error nodes always attach under the document root, reuse the root's schema node and
            ' are captioned with the segment code plus " ???".
            ndDma = New clsNodeD(ndErrorRoot.DnodeSchema, maElements(0) & " ???")
            ndErrorRoot.Nodes.Add(ndDma)
            ndDma.SetErrorNodeIcon(sSegment)
        End If
    End Sub

    Private Function MatchKey(ByVal ndS As clsNodeS, _
                              ByVal sKey As String, _
                              ByVal cCelimiter As Char) As Boolean
        Dim bRet As Boolean
        Dim a() As String
        Dim x() As String
        Dim i As Integer
        Dim sA As String

        bRet = False
        ' Only the part before the first component separator is compared. For example, with ':' as
        ' separator, "BK:01" becomes "BK" and matches schema key "BI,BK" in any case. An empty
        ' schema key never matches here.
        If sKey.IndexOf(cCelimiter) >= 0 Then
            a = sKey.Split(cCelimiter)
            sKey = a(0)
        End If

        If ndS.Key.Length > 0 Then
            x = ndS.Key.Split(New Char() {","c})

            For i = 0 To UBound(x)
                sA = x(i)
                If sA.ToUpper = sKey.ToUpper Then
                    bRet = True
                    Exit For
                End If
            Next
        End If
        Return (bRet)
    End Function

    ''' <summary>
    ''' An empty key accepts any segment. Otherwise the element at KeyDEPosition must equal the key
    ''' exactly: the comparison is case-sensitive, with no component split and no comma list.
    ''' </summary>
    Private Function MatchLoopKey(ByVal ndS As clsNodeS) As Boolean
        MatchLoopKey = False
        If ndS.Key.Length = 0 Then
            MatchLoopKey = True
        ElseIf UBound(maElements) < ndS.KeyDEPosition Then
            MatchLoopKey = False
        Else
            If maElements(ndS.KeyDEPosition) = ndS.Key Then
                MatchLoopKey = True
            End If
        End If
    End Function

    Private Function MatchSegmentKey(ByVal ndS As clsNodeS, _
                                     ByVal sKey As String, _
                                     ByVal cCelimiter As Char) As Boolean
        Dim a() As String
        Dim x() As String
        Dim i As Integer

        MatchSegmentKey = False

        ' This uses the same comparison as MatchKey, except that an empty schema key accepts any
        ' element.
        If ndS.Key.Length = 0 Then
            MatchSegmentKey = True
        Else
            If sKey.IndexOf(cCelimiter) >= 0 Then
                a = sKey.Split(cCelimiter)
                sKey = a(0)
            End If
            If Len(ndS.Key) > 0 Then
                x = Split(ndS.Key, ",")
                For i = 0 To UBound(x)
                    If UCase(x(i)) = UCase(sKey) Then
                        MatchSegmentKey = True
                        Exit For
                    End If
                Next
            End If
        End If
    End Function

    Private Sub PushNode()
        ' Both stacks are always pushed together so PopNode can restore a consistent pair.
        moStackS.Push(ndS)
        moStackD.Push(mndSystemLoop)
    End Sub

    Private Sub PopNode()

        ' Assumes a non-empty stack, which NextSchemaNode checks before calling.
        ndS = moStackS.Pop
        mndSystemLoop = moStackD.Pop
    End Sub

    Private Sub PrintFormTree(ByVal ndRoot As clsNodeD, _
                             ByVal oPrintItems As ArrayList, _
                             ByVal sScope As String, _
                             ByVal nTableOffset As Integer)
        'Assuming we have parse tree already built
        Dim nxStart As Integer
        Dim nxEnd As Integer
        Dim nxCurrent As Integer
        Dim nxDelta As Integer

        If ndRoot Is Nothing Then
            Exit Sub
        End If
        If ndRoot.FirstNode Is Nothing Then
            Exit Sub
        End If
        Dim ndD As clsNodeD
        ' Walks the children of ndRoot. Elements of segment nodes are printed through their own
        ' schema nodes, system nodes are recursed into, and root or element nodes at this level
        ' are passed over.
        ndD = ndRoot.FirstNode
        Do While ndD IsNot Nothing
            Dim ndS As clsNodeS
            ndS = ndD.DnodeSchema
            If (ndS Is Nothing) Then
                MsgBox("D node not mapped in PRintFormTree.", vbCritical)
                Exit Do
            ElseIf ndS.SnodeType = SDNode.Segment Then
                Dim ndD2 As clsNodeD
                ndD2 = ndD.FirstNode
                Do Until ndD2 Is Nothing
                    Call AddPrintItem(oPrintItems, ndD2, ndD2.DnodeSchema, sScope, nTableOffset)
                    ndD2 = ndD2.NextNode
                Loop
            ElseIf ndS.SnodeType = SDNode.System Then
                Select Case ndS.SnodeSystemType
                    Case SDNodeSystem.LS
                        ' Consecutive siblings sharing this loop's schema node are its
                        ' occurrences. Only indices nxStart to nxEnd print, each at an offset
                        ' advanced by nxDelta. For example, "10,5,0,2" prints occurrences 0, 1 and
                        ' 2 at offsets 10, 15 and 20 and skips any later ones.
                        If GetTableDef(ndS, nxStart, nxEnd, nxCurrent, nxDelta) Then
                            'if loop is a table then control looping logic internal here
                            Dim nCount As Integer
                            Dim ndSc As clsNodeS
                            nCount = 0
                            ndSc = ndS
                            Do Until (ndD Is Nothing) OrElse _
                                     (ndD.DnodeSchema IsNot ndSc)
                                If (nCount >= nxStart) And (nCount <= nxEnd) Then
                                    Call PrintFormTree(ndD, oPrintItems, sScope, nxCurrent)
                                    nxCurrent = nxCurrent + nxDelta
                                End If
                                nCount = nCount + 1
                                ndD = ndD.NextNode
                            Loop
                            ' This steps back one node so the outer loop's NextNode lands on the
                            ' first sibling after the run instead of skipping it.
                            If ndD IsNot Nothing Then
                                ndD = ndD.PrevNode
                            End If
                        Else
                            Call PrintFormTree(ndD, oPrintItems, sScope, nTableOffset)
                        End If
                    Case Else
                        Call PrintFormTree(ndD, oPrintItems, sScope, nTableOffset)
                End Select
            ElseIf (ndS.SnodeType = SDNode.Root) Or _
                   (ndS.SnodeType = SDNode.DE) Then
                '       do nothing
            Else
                MsgBox("Unknown S node", vbCritical)
                Exit Do
            End If
            If ndD IsNot Nothing Then
                ndD = ndD.NextNode
            End If
        Loop
    End Sub

    Private Sub AddPrintItem(ByVal oPrintItems As ArrayList, _
                            ByVal ndD As clsNodeD, _
                            ByVal ndS As clsNodeS, _
                            ByVal sScope As String, _
                            ByVal nTableOffset As Integer)
        Dim oItem As PrintField
        Dim oInst As FormPrintInstruction

        If (ndD Is Nothing) Or (ndS Is Nothing) Then Exit Sub

        ' Scope comparison is exact and case-sensitive. Here sPrintData of a fixed string is a
        ' format for the node's value, so an empty format prints the raw value.
        For Each oInst In ndS.FormPrintInstructions
            If oInst.msScope = sScope Then
                oItem = Nothing
                Select Case oInst.mnPrintType
                    Case FormPrintType.FormPrintNone
                        'do nothing
                    Case FormPrintType.FormPrintFixString
                        oItem = New PrintField()
                        SetPrintArea(oItem, nTableOffset, oInst.mnPrintX, oInst.mnPrintY, oInst.mnPrintW, oInst.mnPrintH) 'mnFormX. mnFormY
                        oItem.sData = FormatString(ndD.DnodeValue, oInst.sPrintData)
                    Case FormPrintType.FormPrintSelect
                        ' Prints the fixed text only when the node's value equals the instruction
                        ' key, ignoring case and outer spaces.
                        If oInst.sKey.Trim.ToUpper = ndD.DnodeValue.Trim.ToUpper Then
                            oItem = New PrintField()
                            SetPrintArea(oItem, nTableOffset, oInst.mnPrintX, oInst.mnPrintY, oInst.mnPrintW, oInst.mnPrintH) 'mnFormX. mnFormY
                            oItem.sData = oInst.sPrintData
                        End If
                    Case FormPrintType.FormPrintCombo
                        oItem = New PrintField()
                        SetPrintArea(oItem, nTableOffset, oInst.mnPrintX, oInst.mnPrintY, oInst.mnPrintW, oInst.mnPrintH) 'mnFormX. mnFormY
                        oItem.sData = BuildComboString(ndD, oInst.sPrintData)
                    ' Produces nothing here, because GetTableDef reads these instructions when the
                    ' loop is walked.
                    Case FormPrintType.FormPrintTableStart
                    Case FormPrintType.FormPrintVarMath
                        FormVarMathOperation(ndD, oInst)
                    Case Else
                        MsgBox("Unknown print method:" & oInst.mnPrintType.ToString, _
                               MsgBoxStyle.Critical)
                End Select
                If oItem IsNot Nothing Then
                    oPrintItems.Add(oItem)
                End If
            End If
        Next oInst
    End Sub


    ''' <summary>
    ''' The data must have exactly four comma-separated integers: offset, delta, first index and
    ''' last index. Any other count shows a message and returns False. Only keys X or Y, in any
    ''' case, make it True, and a later table instruction overrides an earlier one.
    ''' </summary>
    Private Function GetTableDef(ByVal ndS As clsNodeS, _
                                 ByRef nStart As Integer, _
                                 ByRef nEnd As Integer, _
                                 ByRef nOffset As Integer, _
                                 ByRef nDelta As Integer) As Boolean
        'RowAttachPrint:0, 4, 0.0000, 0.7000 offset=0, increment=4, from, to
        'ColAttachPrint:Y,0,13, 11.05,16.05
        'CColAttachPrint:X,0,4,0.05,-16
        Dim sParam() As String
        Dim oInst As FormPrintInstruction
        Dim bRet As Boolean

        bRet = False
        nStart = 0
        nEnd = 0
        nOffset = 0
        nDelta = 0
        For Each oInst In ndS.FormPrintInstructions
            If oInst.mnPrintType = FormPrintType.FormPrintTableStart Then

                sParam = oInst.sPrintData.Split(","c)
                If sParam.Length <> 4 Then
                    MsgBox("Unknown table start value:" & oInst.sPrintData, MsgBoxStyle.Critical)
                    Exit Function
                End If
                nOffset = Integer.Parse(sParam(0))
                nDelta = Integer.Parse(sParam(1))
                If (oInst.sKey.ToUpper = "X") Or _
                   (oInst.sKey.ToUpper = "Y") Then
                    'sKeyX = "x", "y", or "". if blank then it is rowattachprint
                    nStart = Integer.Parse(sParam(2))
                    nEnd = Integer.Parse(sParam(3))
                    bRet = True
                Else
                    MsgBox("Unknown table start key:" & oInst.sKey, MsgBoxStyle.Critical)
                End If
            End If
        Next oInst
        Return (bRet)
    End Function

    Private Sub SetPrintArea(ByVal oItem As PrintField, _
                             ByVal nTableOffset As Integer, _
                             ByVal x As Integer, _
                             ByVal y As Integer, _
                             ByVal w As Integer, _
                             ByVal h As Integer)

        With oItem
            .nX = x
            .nY = y
            .nW = w
            .nH = h
            ' A zero coordinate takes the table offset, so rows inside a table are placed by
            ' offset, and the form origin is added afterwards. For example, x=0, y=120, offset 300
            ' and origin (50,20) give (350,140).
            If .nX = 0 Then
                .nX = nTableOffset
            End If
            If .nY = 0 Then
                .nY = nTableOffset
            End If
            ' This reports a coordinate that is still zero, such as one outside a table with
            ' offset 0, but the item is still returned.
            If (.nX = 0) Or _
               (.nY = 0) Then
                MsgBox("No Table defined where x or y =0.", MsgBoxStyle.Critical)
            End If
            .nX = .nX + mnFormX
            .nY = .nY + mnFormY
        End With
    End Sub

    Private Function BuildComboString(ByVal nd As clsNodeD, _
                                       ByVal sFormat As String) As String
        Dim sFormatArgs() As String
        Dim x() As String
        Dim nComboElements As Integer
        Dim i As Integer

        ' Splits on both braces, keeping at most 10 parts, and renumbers each numeric part in
        ' order. For example, "{3}-{1}" splits to "", "3", "-", "1", "", becomes "{0}-{1}" and is
        ' filled with the 3rd and 1st elements. Non-numeric text between braces loses its braces.
        sFormatArgs = sFormat.Split("{}".ToCharArray(), 10)
        x = New String() {}
        nComboElements = 0
        For i = 0 To sFormatArgs.Length - 1
            If IsNumeric(sFormatArgs(i)) Then
                nComboElements = nComboElements + 1
                ReDim Preserve x(nComboElements - 1)
                x(nComboElements - 1) = GetNthDe(nd, Integer.Parse(sFormatArgs(i)))
                'replace {#} for string.format
                sFormatArgs(i) = "{" & (nComboElements - 1).ToString & "}"
            End If
        Next i
        sFormat = Join(sFormatArgs, "")
        Return (String.Format(sFormat, x))
    End Function

    Private Function GetNthDe(ByVal nd As clsNodeD, _
                             ByVal nth As Integer) As String
        If nd Is Nothing Then
            Return ("")
        End If
        ' Rewinds to the first sibling and then steps nth-1 times, so 1 selects the first element
        ' of the segment, 0 or less also gives the first, and a position past the end gives "".
        Do While nd.PrevNode IsNot Nothing
            nd = nd.PrevNode
        Loop
        nth = nth - 1
        Do While (nth > 0) AndAlso (nd IsNot Nothing)
            nd = nd.NextNode
            nth = nth - 1
        Loop
        If nd Is Nothing Then
            Return ("")
        End If
        Return (nd.DnodeValue)
    End Function

    Private Function FormatString(ByVal sValue As String, _
                                  ByVal sFormat As String) As String
        Dim sRet As String
        ' The format is uppercased first, so "mm/dd/yyyy" works. A "$" takes precedence over "YY".
        If sFormat.Length = 0 Then
            Return (sValue)
        End If

        sFormat = sFormat.Trim.ToUpper()
        If sFormat.IndexOf("$") >= 0 Then
            sRet = FormatMoney(sValue, sFormat)
        ElseIf sFormat.IndexOf("YY") >= 0 Then
            sRet = FormatDate(sValue, sFormat)
        Else
            sRet = "?"
            MsgBox("Unknown format string")
        End If
        Return (sRet)
    End Function

    Private Function FormatDate(ByVal sDate As String, _
                                ByVal sFormat As String) As String
        Dim sRet As String

        ' The value is read as four year digits, then month, then day (characters 0-3, 4-5 and
        ' 6-7). A six-digit date (YYMMDD) is padded on the left to the same places, so its
        ' "YYYY" has no century. "YYYY" takes all four year digits, and plain "YY" takes
        ' characters 2-3.
        sDate = sDate.PadLeft(8)
        sRet = sFormat.Replace("DD", sDate.Substring(6, 2))
        sRet = sRet.Replace("MM", sDate.Substring(4, 2))
        If sFormat.IndexOf("YYYY") < 0 Then
            sRet = sRet.Replace("YY", sDate.Substring(2, 2))
        Else
            sRet = sRet.Replace("YYYY", sDate.Substring(0, 4))
        End If
        Return sRet
    End Function

    Private Function FormatMoney(ByVal sMoney As String, _
                                 ByVal sFormat As String) As String
        Dim sRet As String
        Dim x() As String
        Dim n As Integer

        ' Decimals are truncated or padded to two places without rounding. For example, "7" gives
        ' "$7.00", "12.5" gives "$12.50" and "3.456" gives "$3.45".
        sMoney = sMoney.Trim()
        n = sMoney.IndexOf(".")
        If n < 0 Then
            sRet = "$" & sMoney & ".00"
        Else
            x = sMoney.Split("."c)
            sRet = "$" & x(0) & "." & (x(1) & "00").Substring(0, 2)
        End If
        Return sRet
    End Function

    Private Sub FormVariableDefine(ByVal oInst As FormPrintInstruction)
        Dim oVar As clsFormVariable
        Dim sKey As String
        Dim x() As String

        ' The data must be "TYPE,FORMAT", such as "N,$" for a numeric total printed as money. On a
        ' duplicate name the first definition is kept, and the new one is reported.
        sKey = oInst.sKey.Trim.ToUpper
        If moVariables.Contains(sKey) Then
            MsgBox("Duplicate variable:" & sKey)
        Else
            x = oInst.sPrintData.ToUpper().Split(","c)
            If x.Length <> 2 Then
                MsgBox("Invalid variable format string:" & oInst.sKey)
            Else
                oVar = New clsFormVariable
                With oVar
                    .msName = sKey
                    .msType = x(0)
                    .msFormat = x(1)
                    .mnValue = 0
                    .msValue = ""
                    .mnX = oInst.mnPrintX
                    .mnY = oInst.mnPrintY
                    .mnW = oInst.mnPrintW
                    .mnH = oInst.mnPrintH
                End With
                moVariables.Add(sKey, oVar)
            End If
        End If
    End Sub

    Private Sub FormVarMathOperation(ByVal ndD As clsNodeD, _
                                     ByVal oInst As FormPrintInstruction)
        'Math operation on variable.
        'inst.key = variable name (sum)
        'inst.print_data = operation (add,subtract)
        'nd.value = amount.
        Dim sKey As String
        Dim oVar As clsFormVariable

        ' The name is looked up trimmed and uppercased, as definitions are stored. Only type "N"
        ' with operation "ADD" changes a value. A value that fails to parse is reported and leaves
        ' the total unchanged.
        sKey = oInst.sKey.Trim.ToUpper
        If moVariables.Contains(sKey) Then
            Try
                ' The operation must be "ADD" exactly, with no uppercasing here. Single.Parse
                ' follows the current culture, so for example "12.5" added twice gives 25.
                oVar = moVariables.Item(sKey)
                If oVar.msType = "N" Then
                    If oInst.sPrintData = "ADD" Then
                        oVar.mnValue = oVar.mnValue + Single.Parse(ndD.DnodeValue)
                    Else
                        MsgBox("Variable math operation not defined:" & oInst.sPrintData)
                    End If
                Else
                    MsgBox("Variable type not defined:" & oVar.msType)
                End If
            Catch ex As Exception
                MsgBox("Math op fialed:" & ex.Message, MsgBoxStyle.Critical)
            End Try
        Else
            MsgBox("Variable not defined:" & sKey)
        End If
    End Sub

    ''' <summary>
    ''' Holds one form variable: its type and format from the definition data, its running total and
    ''' the print rectangle copied from the defining instruction.
    ''' </summary>
    Private Class clsFormVariable
        Public msName As String
        Public msType As String
        Public msFormat As String
        Public mnValue As Single
        Public msValue As String
        Public mnX As Integer
        Public mnY As Integer
        Public mnW As Integer
        Public mnH As Integer

    End Class

End Class
