' Schema tree node built from one '*'-delimited definition line. The line classifies the node as
' root, system, segment or data element, supplies its rule values, and sets its caption and icons.
' Document nodes matched against it are appended through AddDocNode, and that list drives Repeat,
' RepeatOk and LastDnode. ClearRepeatCount empties these lists down a subtree, and FQN gives a
' dotted index path that locates the node in the tree.
Namespace HipaaViewer
Public Class clsNodeS
    Inherits Windows.Forms.TreeNode

    Private mnNodeType As NodeSchema
    Private mnNodeSubtype As NodeSchemaSubType
    Private msNodeId As String
    Private msDescription As String
    Private msType As String
    Private msRequired As String
    Private msLoopName As String
    Private mnMax As Int32
    Private mnMin As Int32
    Private mnRepeatMax As Int32
    Private mnKeyDEPos As Int32
    Private mnKeySegmentPos As Int32
    Private msKey As String
    ''' <summary>
    ''' Holds the document nodes recorded against this schema node, in the order they were added.
    ''' Its Count is the repeat count.
    ''' </summary>
    Private maNodeDocs As New ArrayList
    Public Enum NodeSchemaSubType
        SnodeUnknown = 0
        SnodeLS
        SnodeHLS
        SnodeELS
        SnodeESS
    End Enum
    Public Enum NodeSchema
        SnodeSmaUnknown = 0
        SnodeSmaRoot
        SnodeSmaSystem
        SnodeSmaSegment
        SnodeSmaDE
    End Enum
    ''' <summary>
    ''' An empty string makes the root node, which gets no Text assigned here. Any other line goes
    ''' through Setup.
    ''' </summary>
    Public Sub New(ByVal sSegment As String)
        If sSegment.Length = 0 Then
            mnNodeType = clsNodeS.NodeSchema.SnodeSmaRoot
            msDescription = "Root"
        Else
            Setup(sSegment)
        End If

    End Sub
    Public ReadOnly Property SnodeType() As NodeSchema
        Get
            SnodeType = mnNodeType
        End Get
    End Property
    Public ReadOnly Property SnodeSubType() As NodeSchemaSubType
        Get
            SnodeSubType = mnNodeSubtype
        End Get
    End Property
    Public ReadOnly Property NodeId() As String
        Get
            NodeId = msNodeId
        End Get
    End Property
    Public ReadOnly Property DeType() As String
        Get
            DeType = msType
        End Get
    End Property
    Public ReadOnly Property Description() As String
        Get
            Description = msDescription
        End Get
    End Property
    Public ReadOnly Property LoopName() As String
        Get
            LoopName = msLoopName
        End Get
    End Property
    Public ReadOnly Property Required() As String
        Get
            Required = msRequired
        End Get
    End Property
    Public ReadOnly Property Max() As Int32
        Get
            Max = mnMax
        End Get
    End Property
    Public ReadOnly Property Min() As Int32
        Get
            Min = mnMin
        End Get
    End Property
    Public ReadOnly Property RepeatMax() As Int32
        Get
            RepeatMax = mnRepeatMax
        End Get
    End Property
    Public ReadOnly Property KeyDEPosition() As Int32
        Get
            KeyDEPosition = mnKeyDEPos
        End Get
    End Property
    Public ReadOnly Property KeySegmentPosition() As Int32
        Get
            KeySegmentPosition = mnKeySegmentPos
        End Get
    End Property
    Public ReadOnly Property Key() As String
        Get
            Key = msKey
        End Get
    End Property
    Public ReadOnly Property Repeat() As Int32
        Get
            Repeat = maNodeDocs.Count
        End Get
    End Property
    Private Sub Setup(ByVal sLine As String)
        Dim saFields() As String

        ' Fields are split on '*', so a non-empty line without any '*' fails when saFields(1) is
        ' read below.
        saFields = Split(sLine, "*")
        ' A first field of 'A??' marks a system line. Its second field picks the subtype, and the
        ' field count must match that subtype's layout; otherwise the id, key and positions stay
        ' unset.
        If saFields(0) = "A??" Then
            ' nodeSMs are: chngid, used for type (in A??), used for description, type for later called from description with program text
            ' A??*Type*symbol*other*key
            ' look at type, decode the rest based on type
            ' from NodeS are used description, type
            mnNodeType = clsNodeS.NodeSchema.SnodeSmaSystem
            Select Case saFields(1)
                Case "LS"
                    ' LS*symbol*loop name*repeat max*key at beg*description
                    ' second is loop name capital L small s
                    mnNodeSubtype = clsNodeS.NodeSchemaSubType.SnodeLS
                    If UBound(saFields) = 5 Then
                        msNodeId = "LS"
                        ' String fields are converted implicitly to Int32 here and below, so a
                        ' non-numeric value in these positions throws.
                        mnRepeatMax = saFields(3)
                        msKey = saFields(4)
                        msDescription = saFields(5)
                        msLoopName = saFields(2)
                    End If
                Case "HLS"
                    ' HLS*symbol*location pos*key pos*description
                    mnNodeSubtype = clsNodeS.NodeSchemaSubType.SnodeHLS
                    If UBound(saFields) = 4 Then
                        msNodeId = "HLS"
                        mnKeySegmentPos = saFields(2)
                        mnKeyDEPos = saFields(3)
                        msDescription = saFields(4)
                    End If
                Case "ELS"
                    ' ELS*symbol*location pos*key pos*description
                    mnNodeSubtype = clsNodeS.NodeSchemaSubType.SnodeELS
                    ' ELS is the only system layout of variable length. Four fields are enough,
                    ' and the description is read only when a fifth field exists.
                    If UBound(saFields) >= 3 Then
                        msNodeId = "ELS"
                        mnKeySegmentPos = saFields(2)
                        mnKeyDEPos = saFields(3)
                        If UBound(saFields) > 3 Then
                            msDescription = saFields(4)
                        End If
                    End If
                Case "ESS"
                    ' ESS*symbol*element pos*description
                    mnNodeSubtype = clsNodeS.NodeSchemaSubType.SnodeESS
                    If UBound(saFields) = 3 Then
                        msNodeId = "ESS"
                        mnKeyDEPos = saFields(2)
                        msDescription = saFields(3)
                    End If
                ' An unrecognised subtype gets '???' as its id, which no case in Display matches.
                Case Else
                    mnNodeSubtype = NodeSchemaSubType.SnodeUnknown
                    msNodeId = "???"
            End Select
            ' Image indexes 2 and 3 pick the system icons from the owning TreeView's image list.
            ' Segments use 0 and 1, and data elements use 4 or 5.
            Me.ImageIndex = 2
            Me.SelectedImageIndex = 3
            Me.Text = Display()
        Else
            ' Non-system lines are told apart by the second field. A numeric 0 means a segment and
            ' any other number a data element. A non-numeric value leaves the node Unknown with no
            ' text or icons set.
            If IsNumeric(saFields(1)) Then
                ' could be segment or data element line, look at second field
                ' nodeSMs are NodeID, Required, type, min, max, description
                ' nodesds are required, type, min, max, description
                ' set node type
                msNodeId = saFields(0)
                ' Example: 'ABC*0*M*1*Sample' gives a segment with Required 'M', RepeatMax 1, no
                ' key and Text 'ABC Sample'.
                If CShort(saFields(1)) = 0 Then
                    mnNodeType = clsNodeS.NodeSchema.SnodeSmaSegment
                    msRequired = saFields(2)
                    mnRepeatMax = saFields(3)
                    msDescription = saFields(4)
                    If UBound(saFields) > 4 Then
                        msKey = saFields(5)
                    End If
                    Me.ImageIndex = 0
                    Me.SelectedImageIndex = 1
                    Me.Text = Display()
                Else
                    ' Data element lines need seven fields. For example, 'ABC01*1*R*AN*1*35*Name'
                    ' gives type 'AN', Min 1 and Max 35. It gets icon 4 because 'R' counts as
                    ' required, and Text '1 Name', with the second field put before the
                    ' description.
                    mnNodeType = clsNodeS.NodeSchema.SnodeSmaDE
                    msRequired = saFields(2)
                    msType = saFields(3)
                    mnMin = saFields(4)
                    mnMax = saFields(5)
                    msDescription = saFields(6)
                    Select Case msRequired
                        ' Only 'R' and 'M' get the required icon. Any other value, including an
                        ' empty one, gets the optional icon.
                        Case "R", "M"
                            Me.ImageIndex = 4
                            Me.SelectedImageIndex = 4
                        Case Else
                            Me.ImageIndex = 5
                            Me.SelectedImageIndex = 5
                    End Select
                    Me.Text = saFields(1) & " " & Display()
                End If
                mnNodeSubtype = NodeSchemaSubType.SnodeUnknown
            Else
                mnNodeType = clsNodeS.NodeSchema.SnodeSmaUnknown
                mnNodeSubtype = NodeSchemaSubType.SnodeUnknown
            End If
        End If

    End Sub
    ''' <summary>
    ''' Each call records one more occurrence, raising Repeat by one. Only ClearRepeatCount empties
    ''' the list.
    ''' </summary>
    Public Sub AddDocNode(ByVal ndDoc As System.Windows.Forms.TreeNode)
        maNodeDocs.Add(ndDoc)
    End Sub
    ''' <summary>
    ''' Builds the caption for each node type. Segments show id and description, data elements only
    ''' the description, and system nodes a prefix chosen by subtype. For example, LS with loop name
    ''' 'L1' and description 'X' gives 'Loop L1 X'.
    ''' </summary>
    Public Function Display() As String
        Select Case mnNodeType
            Case clsNodeS.NodeSchema.SnodeSmaSegment ' SnodeSmaSegment followed by name of segment
                Display = msNodeId & " " & msDescription
            Case clsNodeS.NodeSchema.SnodeSmaDE ' SnodeSmaDE followed by name of de
                Display = msDescription
            Case clsNodeS.NodeSchema.SnodeSmaSystem ' SnodeSmaSystem followed by name of system
                Select Case msNodeId
                    Case "LS"
                        Display = "Loop " & msLoopName & " " & msDescription
                    Case "HLS"
                        Display = "HL " & msDescription
                    Case "ELS"
                        Display = "E Loops-" & msDescription
                    Case "ESS"
                        Display = "E Segments-" & msDescription
                End Select
            Case clsNodeS.NodeSchema.SnodeSmaRoot
                Display = msDescription ' SnodeSmaRoot "Root"
            Case Else ' -- Unknown (program error more than one root)
                Display = "???"
        End Select
    End Function

    Public ReadOnly Property RepeatOk() As Boolean
        Get
            ' The test is strictly less-than, so with RepeatMax 2 it turns False once two
            ' occurrences are recorded. Nodes whose RepeatMax is never set (0) always return
            ' False. These are root, data element, HLS, ELS and ESS nodes.
            If maNodeDocs.Count < mnRepeatMax Then
                RepeatOk = True
            Else
                RepeatOk = False
            End If
        End Get
    End Property
    Public ReadOnly Property LastDnode() As Windows.Forms.TreeNode
        Get
            If maNodeDocs.Count > 0 Then
                LastDnode = maNodeDocs.Item(maNodeDocs.Count - 1)
            Else
                LastDnode = Nothing
            End If
        End Get
    End Property
    ''' <summary>
    ''' On a system node the call recurses into every child, so it resets the segment lists of the
    ''' whole subtree. Root and data element nodes are left unchanged.
    ''' </summary>
    Public Sub ClearRepeatCount()
        Dim ndWork As clsNodeS
        Select Case mnNodeType
            Case clsNodeS.NodeSchema.SnodeSmaSystem
                ' Children are converted to clsNodeS, so a child of any other TreeNode type makes
                ' this conversion fail.
                ndWork = FirstNode
                Do While Not ndWork Is Nothing
                    maNodeDocs.Clear()
                    ndWork.ClearRepeatCount()
                    ndWork = ndWork.NextNode
                Loop
            Case clsNodeS.NodeSchema.SnodeSmaSegment
                maNodeDocs.Clear()
        End Select
    End Sub
    ''' <summary>
    ''' Builds the path by putting each ancestor's Index in front. For example, index 2 under a
    ''' parent at index 0, under a top-level node at index 1, gives '1.0.2'. The loop stops at the
    ''' top-level node, whose Parent is Nothing.
    ''' </summary>
    Public Function FQN() As String
        Dim ndWork As clsNodeS

        FQN = Index.ToString
        ndWork = Parent
        Do While Not ndWork Is Nothing
            FQN = ndWork.Index.ToString & "." & FQN
            ndWork = ndWork.Parent
        Loop

    End Function
    ''' <summary>
    ''' Gives one line for diagnosis with the repeat count against RepeatMax, the length limits, the
    ''' requirement, the key and both key positions.
    ''' </summary>
    Public Function DebugDisplay() As String
        DebugDisplay = "NodeId=" & msNodeId & " Repeat(" & maNodeDocs.Count.ToString & ", " & mnRepeatMax.ToString & ") " & _
            " Len(" & mnMin.ToString & ", " & mnMax.ToString & ") " & _
            " Req=" & msRequired & " key=" & msKey & _
            " Key Pos(" & mnKeySegmentPos.ToString & ", " & mnKeyDEPos.ToString & ") "
    End Function

End Class
End Namespace
