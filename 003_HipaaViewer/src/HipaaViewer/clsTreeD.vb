Option Strict Off
Option Explicit On 
Imports System.IO
Namespace HipaaViewer
''' <summary>
''' Builds the document tree by walking the schema tree in step with the parsed segments. ndS is the
''' current schema position and mndSystemLoop is the document node that new segments go under.
''' </summary>
Friend Class clsTreeD
	Private WithEvents moParser As clsEdiAsyncParser
	''' <summary>
	''' moStackS and moStackD are always pushed and popped together, so an entry in one lines up
	''' with the entry at the same depth in the other.
	''' </summary>
	Private moStackS As New Stack
	Private moStackD As New Stack
    Private mnError As DocError
    Private msError As String
    Private msSelimiter As String
    Private msDelimiter As String
	Private ndS As clsNodeS
	Private mndSystemLoop As clsNodeD
	Private mndErrorRoot As clsNodeD
	''' <summary>
	''' Counts only segments seen while no error was set. Zero after parsing means nothing was
	''' recognized.
	''' </summary>
	Private nSegmentCount As Integer = 0
    Private msSegment As String
    Private maElements() As String
    Private moProgress As clsProgress
    Private moTrace As clsTrace

    Enum DocError
        inOK = 0
        inParsingFailed = 1
        inNoSegmentDetected = 2
        inSyntaxError = 3
        inInternalError = 3
    End Enum


    Private Enum MatchCode
        inMatched = 1
        innoMatch = 2
        inFailed = 3
    End Enum

    Public Sub New()
        MyBase.New()
        mnError = DocError.inOK
        msError = ""
        msDelimiter = goMainWin.moOptions.sDelimiter
        msSelimiter = goMainWin.moOptions.sSelimiter
        moParser = New clsEdiAsyncParser
        moProgress = New clsProgress
        If goMainWin.moOptions.bDebug Then moTrace = New clsTrace
        ndS = Nothing
        mndErrorRoot = Nothing
        mndSystemLoop = Nothing
    End Sub

    Public WriteOnly Property Delimiter() As String
        Set(ByVal Value As String)
            msDelimiter = Value
            moParser.Delimiter = msDelimiter
        End Set
    End Property

    Public WriteOnly Property Selimiter() As String
        Set(ByVal Value As String)
            msSelimiter = Value
            moParser.Selimiter = msSelimiter
        End Set
    End Property

    Public ReadOnly Property nError() As Short
        Get
            nError = mnError
        End Get
    End Property

    Public ReadOnly Property sError() As String
        Get
            sError = msError
        End Get
    End Property

    ''' <summary>
    ''' Returns the document root even when parsing fails. Callers read nError and sError for the
    ''' outcome. tvS must hold the schema root at index 0.
    ''' </summary>
    Public Function Build(ByRef tvD As System.Windows.Forms.TreeView, ByVal sFile As String, ByVal tvS As System.Windows.Forms.TreeView) As clsNodeD
        Dim ndDocRoot As clsNodeD
        Try

            'Check character setting selection
            moParser.Selimiter = msSelimiter
            ' The delimiters are copied to the parser on every build, so option changes take
            ' effect on the next file.
            moParser.Delimiter = msDelimiter

            'Set iSchema node
            ndS = tvS.Nodes(0)

            'Add doc root node
            ndDocRoot = New clsNodeD(clsNodeD.NodeDocType.DnodeRoot, "Root")
            ndDocRoot.DnodeValue = sFile
            ndDocRoot.ImageIndex = 2
            ndDocRoot.SelectedImageIndex = 3
            ndDocRoot.DnodeSchema = ndS 'Link doc node to schema node
            tvD.Nodes.Add(ndDocRoot)
            ' Both start at the document root. The error root moves down when an ISA, GS or ST
            ' envelope node is built.
            mndSystemLoop = ndDocRoot
            mndErrorRoot = ndDocRoot

            'Add schema root node to node list
            PushNode()
            ndS.AddDocNode(ndDocRoot)

            'Start parsing
            moParser.bIsaTrigger = True
            moParser.bGsTrigger = True
            moParser.bStTrigger = True
            moParser.bSegTrigger = True
            ' The whole file is read into one string before parsing starts.
            Dim oStreamReader As New StreamReader(sFile)
            Dim sData As String = oStreamReader.ReadToEnd
            oStreamReader.Close()
            moProgress.Status = "Parsing EDI document ..."
            moParser.ParseData(sData)
            moParser.EndData()

            'If no segment was detected or excape
            If nSegmentCount = 0 Then
                ' This usually means the delimiters do not match the file, so no segment tag could
                ' be split off.
                mnError = DocError.inNoSegmentDetected
                msError = "No segment was recognized." & vbNewLine & "Check segment separator and Data Element separator in the Option screen."
            End If
        Catch ex As Exception
            mnError = DocError.inSyntaxError
            msError = ex.Message
            MsgBox("Parsing error:" & ex.Message, MsgBoxStyle.Critical)
        End Try
        moProgress.Close()
        Return ndDocRoot
    End Function

    'End of the parsed data comes here.
    Private Sub moParser_TriggerEnd() Handles moParser.TriggerEnd

    End Sub

    'ISA Loop comea here.
    'ISA system loop parsing begins here.
    Private Sub moParser_TriggerIsa(ByVal bBegin As Boolean, ByVal sSegment As String) Handles moParser.TriggerIsa
        ParseSegment(sSegment)
    End Sub
    'GS Loop comes here.
    'GS loop parsing begins here.
    Private Sub moParser_TriggerGs(ByVal bBegin As Boolean, ByVal sSegment As String) Handles moParser.TriggerGs
        ParseSegment(sSegment)
    End Sub
    'ST Loop is parsed here.
    Private Sub moParser_TriggerSt(ByVal bBegin As Boolean, ByVal sSegment As String) Handles moParser.TriggerSt
        ParseSegment(sSegment)
    End Sub
    'Generic segment parsing begins here.
    Private Sub moParser_TriggerSeg(ByVal sSegment As String) Handles moParser.TriggerSeg
        ParseSegment(sSegment)
    End Sub

    'Parses a segment and find coresponding schema node.
    Private Sub ParseSegment(ByVal sSegment As String)

        'Parse a segment and find coresponding schema node.
        msSegment = sSegment
        ' maElements(0) is the segment tag. With "*" as delimiter, "NM1*IL*1" gives
        ' maElements = {"NM1","IL","1"}.
        maElements = Split(Trim(sSegment), msDelimiter)

        If maElements(0) = "HL" Then
        End If
        ' Once an error is set, later segments are not matched and each one goes under the error
        ' root.
        If mnError = DocError.inOK Then
            nSegmentCount += 1
            'Additional processing for the frist segment
            If nSegmentCount = 1 Then
                'Skip highlevel loop node for ISA loop or GS loop
                Select Case maElements(0)
                    ' The first segment decides how deep to start in the schema. ISA starts one
                    ' level down. GS goes down and takes the second child. ST does this again one
                    ' level lower.
                    Case "ISA"
                        ndS = ndS.FirstNode
                    Case "GS"
                        ndS = ndS.FirstNode
                        ndS = ndS.FirstNode.NextNode
                    Case "ST"
                        ndS = ndS.FirstNode
                        ndS = ndS.FirstNode.NextNode
                        ndS = ndS.FirstNode.NextNode
                    Case Else
                        'If it is not ISA, GS, and ST, then get lowest level node.
                        ndS = ndS.FirstNode
                End Select
            End If
            If MatchNode() <> MatchCode.inMatched Then
                mnError = DocError.inParsingFailed
                msError = "Segment matching failed." & vbNewLine & _
                "Failed segment:" & sSegment
            End If
        End If
        If mnError <> DocError.inOK Then
            BuildErrorDNode()
        End If

    End Sub

    'Matches a segment tag with schema tags.
    Private Function MatchNode() As MatchCode
        ' innoMatch moves to the next schema node and tries again. inMatched or inFailed ends the
        ' loop. If the schema runs out, ndS is Nothing and the result stays innoMatch, which the
        ' caller treats as a failure.
        MatchNode = MatchCode.innoMatch

        'Loop until it is failed or matched.
        Do Until MatchNode <> MatchCode.innoMatch Or ndS Is Nothing

            Select Case ndS.SnodeType
                'Schema node could be segment, loop, and so forth.
                Case clsNodeS.NodeSchema.SnodeSmaSegment
                    'If it is a segement node, 
                    MatchNode = MatchSegment(mndSystemLoop)
                Case clsNodeS.NodeSchema.SnodeSmaSystem
                    'If it is a syste loop node (which is named segmenty in transaction set schema)
                    'Check a system loop node sub-type and call a corresponding loop matching function. 
                    'mndSystemLoop can be changed in this loop.
                    Select Case ndS.SnodeSubType
                        Case clsNodeS.NodeSchemaSubType.SnodeLS
                            'An ordinary loop matching
                            MatchNode = MatchLoop(mndSystemLoop)
                        Case clsNodeS.NodeSchemaSubType.SnodeHLS
                            'HL loop matching
                            MatchNode = MatchHL(mndSystemLoop)
                        Case clsNodeS.NodeSchemaSubType.SnodeELS
                            'Entitiy loop matching
                            MatchNode = MatchEloop(mndSystemLoop)
                        Case clsNodeS.NodeSchemaSubType.SnodeESS
                            'Enity end segment matching
                            MatchNode = MatchEsegment(mndSystemLoop)
                        Case Else
                            'At this stage, it does not supports inner lops.
                            mnError = DocError.inSyntaxError
                            msError = "Not supported system segment:" & ndS.NodeId
                            MatchNode = MatchCode.inFailed
                    End Select
                Case Else
                    msError = "Unknown Schema node:" & ndS.SnodeType
                    mnError = DocError.inParsingFailed
                    MatchNode = MatchCode.inFailed
            End Select
            Select Case MatchNode
                Case MatchCode.innoMatch
                    NextSchemaNode()
                Case MatchCode.inMatched
                    'If it is not segement the number of the repeat should be counted.
                    If ndS.SnodeType = clsNodeS.NodeSchema.SnodeSmaSystem And (ndS.SnodeSubType <> clsNodeS.NodeSchemaSubType.SnodeESS) Then
                        'If it is an end segment, then it will be processed on segment matching part.
                        If Not ndS.RepeatOk Then
                            'If the repeate number reaches the maximum (or 0)
                            NextSchemaNode()
                        End If
                    End If
                Case MatchCode.inFailed
                    'Matching failed
                    Exit Function
            End Select
        Loop
    End Function

    'A whole segment (This is somewhat similir to LoopMatch function.)
    Private Function MatchSegment(ByVal ndDocParent As clsNodeD) As MatchCode
        ' An exact tag match builds the segment under the current document loop.
        If maElements(0) = ndS.NodeId Then
            MatchSegment = MatchCode.inMatched
            BuildDnode(ndDocParent, ndS)
        ElseIf ndS.NodeId = "XXX" Then
            'It ignores TA1 segment, because it is only a way to respose.
            If maElements(0) = "IEA" Or maElements(0) = "GE" Or maElements(0) = "SE" Then
                MatchSegment = MatchCode.innoMatch
            Else
                MatchSegment = MatchCode.inMatched
                BuildDnode(ndDocParent, ndS)
            End If
        Else
            ' A required segment that is absent is skipped only if it has already occurred (Repeat
            ' > 0). Otherwise the match fails.
            If ndS.Required = "R" Then
                If ndS.Repeat > 0 Then
                    MatchSegment = MatchCode.innoMatch
                Else
                    MatchSegment = MatchCode.inFailed
                    mnError = DocError.inParsingFailed
                End If
            Else
                MatchSegment = MatchCode.innoMatch
            End If
        End If
    End Function

    'This is the simplest loop matching.
    Private Function MatchLoop(ByRef ndDocParent As clsNodeD) As MatchCode
        'Check first segment of the schema loop
        Dim ndFirstChild As clsNodeS = ndS.FirstNode
        If ndFirstChild.SnodeType <> clsNodeS.NodeSchema.SnodeSmaSegment Then
            'At this stage, it does not support a segment as an inner loop within the EDI Doc.
            mnError = DocError.inSyntaxError
            msError = "1st segment in a loop is not regular segment:" & ndS.Text
            Return MatchCode.inFailed
        Else
            MatchLoop = MatchCode.innoMatch
        End If
        Dim ndDocLoop As clsNodeD
        'Start matching
        If maElements(0) = ndFirstChild.NodeId Then
            'THIS IS A LOOP MATCHED CASE.
            PushNode()

            'If matched, reset all repeat
            'count associated to this node.
            ndS.ClearRepeatCount()
            ' The loop node is built first, then the segment that opened it is added as its first
            ' child.
            ndDocLoop = BuildSnode(ndDocParent, ndS)
            BuildDnode(ndDocLoop, ndFirstChild)
            ndDocParent = ndDocLoop
            'The first child, not the root node, should be the current node.
            ndS = ndFirstChild
            MatchLoop = MatchCode.inMatched
        Else
            If ndFirstChild.Required = "R" Then
                'skip if required and repeact still available
                If ndS.Repeat > 0 Then
                    MatchLoop = MatchCode.innoMatch
                Else
                    MatchLoop = MatchCode.inFailed
                End If
            Else
                'skip if it is not required
                MatchLoop = MatchCode.innoMatch
            End If
        End If
    End Function

    'This match the EDI doc and the schema loops. should match a key.
    Private Function MatchHL(ByRef ndDocParent As clsNodeD) As MatchCode

        'If the tag of a parse segment is not HL, then exit immediately.
        If maElements(0) <> "HL" Then
            Return MatchCode.innoMatch
        End If

        'Find a matched schema node by matching segment key and schema node key.
        'It is assume that a schema segment node (the root node of a loop)
        'does have accurate segment key value if necessary.
        Dim ndFirstChild As clsNodeS
        ndFirstChild = ndS.FirstNode  'Pick first choice
        Do Until ndFirstChild Is Nothing

            If MatchKey(ndFirstChild, maElements(3)) Then
                ' If this alternative cannot repeat any more, the next sibling is tried.
                If ndFirstChild.RepeatOk Then
                    '---Head loop does have repeat and it is counted.
                    PushNode()
                    ' BuildSnode reuses the previous entity node when the loop is repeating.
                    ' BuildSnode2 always adds a new child under it.
                    Dim ndDocEntity As clsNodeD = BuildSnode(ndDocParent, ndS)
                    Dim ndDocL As clsNodeD = BuildSnode2(ndDocEntity, ndFirstChild)
                    ndFirstChild.ClearRepeatCount()
                    BuildDnode(ndDocL, ndFirstChild.FirstNode)
                    ndDocParent = ndDocL
                    'The first child, not the root node, should be the current node.
                    ndS = ndFirstChild.FirstNode
                    Return MatchCode.inMatched

                End If
            End If
            'Move to next optional loop node
            ndFirstChild = ndFirstChild.NextNode
        Loop
       'If no match then return no match
        Return MatchCode.innoMatch

    End Function

    ''' <summary>
    ''' The schema has two levels: entity node, then alternatives, then segments. The first segment
    ''' of the first alternative must carry this tag before any key is compared.
    ''' </summary>
    Private Function MatchEloop(ByRef ndDocParent As clsNodeD) As MatchCode

        'If  there is no grand parent, (unlickely)
        If ndS.FirstNode Is Nothing Then Return MatchCode.innoMatch
        'Get the 1st segment
        Dim ndFirstChild As clsNodeS = ndS.FirstNode.FirstNode
        If ndFirstChild Is Nothing Then Return MatchCode.innoMatch
        If Not (ndFirstChild.SnodeType = clsNodeS.NodeSchema.SnodeSmaSegment And ndFirstChild.NodeId = maElements(0)) Then
            'Since it it only looping, the 1st segment should be matched
            Return MatchCode.innoMatch
        End If

        'Note: This engine does not support the presente of loop nodes under conditional loop.

        Dim nKeyPosition As Short
        'Find a matched schema node by matching segment key and schema node key
        nKeyPosition = ndS.KeyDEPosition
        ndFirstChild = ndS.FirstNode
        Do Until ndFirstChild Is Nothing
            ' The key element index comes from the schema. The segment must have at least that
            ' many elements.
            If MatchKey(ndFirstChild, maElements(nKeyPosition)) Then
                'A matched keysegement has been found.
                If ndFirstChild.RepeatOk Then
                    PushNode()

                    Dim ndDocEntity As clsNodeD
                    ndDocEntity = BuildSnode(ndDocParent, ndS)
                    Dim ndDocL As clsNodeD
                    ndDocL = BuildSnode2(ndDocEntity, ndFirstChild)
                    'Since it is parsed, reset the segment count.
                    ndFirstChild.ClearRepeatCount()

                    BuildDnode(ndDocL, ndFirstChild.FirstNode)

                    ndDocParent = ndDocL
                    'The first child, not the root node, should be the current node.
                    ndS = ndFirstChild.FirstNode

                    Return MatchCode.inMatched
                End If
            End If
            ndFirstChild = ndFirstChild.NextNode
        Loop
        'No child was macthed
        MatchEloop = MatchCode.innoMatch
    End Function

    ''' <summary>
    ''' ndDocParent is ByVal and nothing is pushed, so the current loop stays the same after an end
    ''' segment. The children of ndS are segments, and only the first one's tag is checked.
    ''' </summary>
    Private Function MatchEsegment(ByVal ndDocParent As clsNodeD) As MatchCode

        'If  there are no sibling, (unlickely)
        If ndS.FirstNode Is Nothing Then
            Return MatchCode.innoMatch
        End If
        Dim ndFirstChild As clsNodeS = ndS.FirstNode
        'Get the 1st segment
        If Not (ndFirstChild.SnodeType = clsNodeS.NodeSchema.SnodeSmaSegment And ndFirstChild.NodeId = maElements(0)) Then
            'Since it it only looping, the 1st segment should be matched
            Return MatchCode.innoMatch
        End If

        'Find a matched schema node by matching segment key and schema node key
        Dim nKeyPosition As Integer
        nKeyPosition = ndS.KeyDEPosition
        Do Until ndFirstChild Is Nothing
            If MatchKey(ndFirstChild, maElements(nKeyPosition)) Then
                Dim ndDocEntity As clsNodeD

                'End segment does not hav L segment as a parnt. It is an entity.
                'Only matched if the key is matched.
                ndDocEntity = BuildSnode(ndDocParent, ndS)
                BuildDnode(ndDocEntity, ndFirstChild)
                'Note that here is different as a loop (mndSystemLoop is not passed by reference and is not changed.)
                Return MatchCode.inMatched
            End If
            ndFirstChild = ndFirstChild.NextNode
        Loop
        Return MatchCode.innoMatch
    End Function

    'THESE THREE ARE COMMONLY USED NODE MOVEMENT ROUTINES.

    'Moves to neext schema node.
    Private Sub NextSchemaNode()
        'If the end of the loop, then goto next one by pop up the stack.
        If ndS.NextNode Is Nothing Then
            ' At the end of a sibling list, control pops back to the enclosing loop node. That
            ' node is left in place so the loop can match again, unless its count reached
            ' RepeatMax.
            If moStackS.Count = 0 Then
                'unexpected TA1 has reached
                MsgBox("Stack empty.")
            Else
                PopNode()
                'If UP one level is done, then process the loop counter check.
                If Not ndS.RepeatMax <= 0 And ndS.Repeat >= ndS.RepeatMax Then
                    'If the count has exceeds one of its ancestor node, then move on.
                    NextSchemaNode()
                End If
            End If
        Else
            'Checking of the loop count is doine in the other loop matching function.
            ndS = ndS.NextNode
        End If
    End Sub

    'Creates and add a system node.
    Private Function BuildSnode(ByVal ndDocParent As clsNodeD, ByVal ndSma As clsNodeS) As clsNodeD

        'Make sure it is a system node (a loop, or a st).
        If ndSma.SnodeType <> clsNodeS.NodeSchema.SnodeSmaSystem Then
            MsgBox("Error:System node expected.")
            Exit Function
        End If
        'If it has only one repeat for HLS or ELS, then push another of the older one.
        'This is for the fix of parsing segment of an entitiy which has only one segment.
        'and the segment is below a loop.
        Select Case ndSma.SnodeSubType
            Case clsNodeS.NodeSchemaSubType.SnodeHLS, clsNodeS.NodeSchemaSubType.SnodeELS, clsNodeS.NodeSchemaSubType.SnodeESS
                'Then the loop is being repeated
                If ndSma.Repeat > 0 Then
                    'Restore the last DOc node and return it
                    Return ndSma.LastDnode
                End If
        End Select
        BuildSnode = New clsNodeD(clsNodeD.NodeDocType.DnodeSystem, ndSma.NodeId)
        BuildSnode.DnodeValue = ndSma.Description
        BuildSnode.DnodeSchema = ndSma 'Link doc node to schema node
        BuildSnode.ImageIndex = 2
        BuildSnode.SelectedImageIndex = 3
        ndSma.AddDocNode(BuildSnode)
        ndDocParent.Nodes.Add(BuildSnode)

        'Are iSchemaNode is a top node for a standard envelop or not?
        'If it is, the error root node should be replaced by a top node.
        Select Case ndSma.LoopName
            ' Loop names "0001", "0002" and "0003" mark the envelope loops. Unmatched segments go
            ' under the innermost envelope node built so far.
            Case "0001"
                BuildSnode.DnodeSubType = clsNodeD.NodeDocSubType.DnodeStISA
                mndErrorRoot = BuildSnode
            Case "0002"
                BuildSnode.DnodeSubType = clsNodeD.NodeDocSubType.DnodeStGS
                mndErrorRoot = BuildSnode
            Case "0003"
                BuildSnode.DnodeSubType = clsNodeD.NodeDocSubType.DnodeStST
                'This node should be the root
                mndErrorRoot = BuildSnode
        End Select
    End Function

    'This is the same function with BuildSnode function but the first has built.
    Private Function BuildSnode2(ByVal ndDocParent As clsNodeD, ByVal ndSma As clsNodeS) As clsNodeD
        BuildSnode2 = New clsNodeD(clsNodeD.NodeDocType.DnodeSystem)
        BuildSnode2.ImageIndex = 2
        BuildSnode2.SelectedImageIndex = 3
        BuildSnode2.DnodeId = ndSma.NodeId
        BuildSnode2.DnodeValue = ndSma.Description
        BuildSnode2.DnodeSchema = ndSma 'Link doc node to schema node
        ndSma.AddDocNode(BuildSnode2)
        ndDocParent.Nodes.Add(BuildSnode2)
    End Function

    'In a EDI doc parsing segment node will be built under its parent node.
    Private Sub BuildDnode(ByVal ndDocParent As clsNodeD, ByVal ndSchema As clsNodeS)

        Dim ndDocFamily As clsNodeD
        ndDocFamily = New clsNodeD(clsNodeD.NodeDocType.DnodeSegment, maElements(0))
        ndDocFamily.DnodeValue = maElements(0)
        'Link doc node to schema node
        ndDocFamily.DnodeSchema = ndSchema
        ndDocParent.Nodes.Add(ndDocFamily)

        'Add de under the segment
        AddDeChildren(ndDocFamily, msSegment)
        ndSchema.AddDocNode(ndDocFamily)
    End Sub

    'This function adds data elements under Dnode.
    Private Sub AddDeChildren(ByVal ndRoot As clsNodeD, ByVal sDE As String)
        Dim aDe() As String
        Dim x As Short
        Dim ndDe As clsNodeD
        aDe = Split(sDE, msDelimiter)
        ' Index 0 is the tag and is skipped. A segment with only a tag gets no element nodes.
        For x = 1 To UBound(aDe)
            ndDe = New clsNodeD(clsNodeD.NodeDocType.DnodeDE)
            ndDe.DnodeValue = aDe(x)
            ndRoot.Nodes.Add(ndDe)
            ndDe.ImageIndex = 4
            ndDe.SelectedImageIndex = 4
            ' The tag keeps two digits: x = 3 gives "E03", x = 12 gives "E12", x = 100 gives
            ' "E00".
            ndDe.Tag = "E" & Right("0" & Trim(Str(x)), 2)
        Next x
    End Sub

    'This routine checks NodeS is ELS or HLS
    Private Function IsSysELSorHLS(ByVal nd As clsNodeS) As Boolean
        Dim b As Boolean = False
        If Not nd Is Nothing Then
            If nd.SnodeType = clsNodeS.NodeSchema.SnodeSmaSystem And (nd.SnodeSubType = clsNodeS.NodeSchemaSubType.SnodeELS Or nd.SnodeSubType = clsNodeS.NodeSchemaSubType.SnodeHLS) Then
                b = True
            End If
        End If
        Return b
    End Function

    'When segment parsing failed (no match), the failed segment should be added under
    'Errro segment root node
    Private Sub BuildErrorDNode()
        ' Before Build sets the error root, a failed segment is not added anywhere.
        If mndErrorRoot Is Nothing Then Exit Sub
        Dim ndDocFamily As clsNodeD
        ' "???" marks the segment as unmatched. Its tag is kept in DnodeValue.
        ndDocFamily = New clsNodeD(clsNodeD.NodeDocType.DnodeSegment, "???")
        ndDocFamily.DnodeValue = maElements(0)
        mndErrorRoot.Nodes.Add(ndDocFamily)
        ndDocFamily.ImageIndex = 6
        ndDocFamily.SelectedImageIndex = 6
        'Doc node is not linked to a schema node. This node then conflict with schema key validation.
        AddDeChildren(ndDocFamily, msSegment)
    End Sub

    'This routine matchs key.
    Private Function MatchKey(ByVal ndS As clsNodeS, ByVal sKey As String) As Boolean
        Dim b As Boolean = False
        If InStr(1, sKey, ":", CompareMethod.Text) > 0 Then
            Dim a() As String
            a = Split(sKey, ":")
            sKey = a(0)
        End If
        If Len(ndS.Key) > 0 Then
            Dim a() As String
            a = Split(ndS.Key, ",")
            Dim x As Short
            For x = 0 To UBound(a)
                If UCase(a(x)) = UCase(sKey) Then
                    b = True
                    Exit For
                End If
            Next x
        End If
        Return b
    End Function

    ''' <summary>
    ''' Saves the schema position together with its document parent.
    ''' </summary>
    Private Sub PushNode()
        moStackS.Push(ndS)
        moStackD.Push(mndSystemLoop)
    End Sub

    Private Sub PopNode()
        ndS = moStackS.Pop
        mndSystemLoop = moStackD.Pop
    End Sub

End Class
End Namespace
