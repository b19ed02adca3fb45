''' <summary>
''' Models one node of an EDI schema tree as a Windows Forms TreeNode. A node is a loop, HL,
''' extended-loop or extended-segment marker, the root, a segment or a data element, and it is built
''' by parsing one asterisk-delimited schema line plus an optional A?? instruction line. Both
''' constructors go through Setup, which prepares lists and defaults before SetupSchema decodes the
''' line and sets the node's kind, rules, caption and icon. NodeStart and NodeEnd rebuild schema
''' lines from the stored fields so the tree can be written back out, and PrintInstruction
''' serializes the attached print items. Document nodes registered through AddDocNode are counted
''' per parent to check RepeatMax.
''' </summary>
Public Class clsNodeS
    Inherits TreeNode

#Region " Base Member Data "
    '
    ' Data of this node object
    '
    Private mnNodeType As SDNode            ' Node type, segment or data element
    Private mnNodeSystemType As SDNodeSystem               ' Internal system nodes
    Private mnNodeLsType As SDNodeLs                ' Special loop types
    Private msNodeId As String              ' Segment Id --OR-- N0. DE (for a DE)
    Private msDescription As String         ' Node Description
    '
    ' Data element rules
    '
    Private mnDataType As EdiDataType
    Private mnUsage As Usage
    Private msLoopName As String            ' Loop name assigned in EDI STDS document
    Private mnMax As Integer                ' Max data length
    Private mnMin As Integer                ' Min data length
    Private mnRepeatMax As Integer          ' Maximum repeats allowed
    Private mnNthDE As Integer              ' n-th DE in the segment
    ''' <summary>
    ''' Set to 1 only when an LS line carries a seventh field; HLS and ELS lines fill it from field
    ''' 2. LoopStart treats a value above 0 as the signal to append the key DE position.
    ''' </summary>
    Private mnKeyDEPos As Integer           ' Key enabled
    Private mnKeySegmentPos As Integer
    ''' <summary>
    ''' Initialized to "" in Setup before parsing, so Display and SegmentStart can read its length
    ''' when the schema line had no key field.
    ''' </summary>
    Private msKey As String
    ''' <summary>
    ''' Stays Nothing except on data elements whose type decoded as CP; AddSubDataElement uses
    ''' Nothing to reject non-composite nodes.
    ''' </summary>
    Public moSubDE As ArrayList             ' Sub data elements, a ArrayList of ClsSubDE
    '
    ' Collection of instance of D
    '
    Private maNodeDocs As ArrayList
    '
    ' Printing and Mapping table/field
    '
    Private mnDbMapType As DbMapType
    Private msMapTable As String
    Private msMapField As String
    Private mnDbFieldType As DbFieldType
    Private moPrintItems As ArrayList         ' Print instructions


#End Region


#Region " Read-only Properties "
    ReadOnly Property DebugNodeType() As String
        Get
            Dim sWork As String

            ' Builds a short label for debugging, such as "System-HLS"; only System nodes get the
            ' subtype suffix.
            Select Case mnNodeType
                Case SDNode.DE : sWork = "DE"
                Case SDNode.Root : sWork = "Root"
                Case SDNode.Segment : sWork = "SEG"
                Case SDNode.System
                    sWork = "System-"
                    Select Case mnNodeSystemType
                        Case SDNodeSystem.ELS : sWork &= "ELS"
                        Case SDNodeSystem.ESS : sWork &= "ESS"
                        Case SDNodeSystem.HLS : sWork &= "HLS"
                        Case SDNodeSystem.LS : sWork &= "LS"
                        Case Else : sWork += "????"
                    End Select
                Case Else : sWork = "???"
            End Select
            DebugNodeType = sWork
        End Get
    End Property

    ReadOnly Property SnodeType() As SDNode
        Get
            SnodeType = mnNodeType
        End Get
    End Property

    ReadOnly Property SnodeSystemType() As SDNodeSystem
        Get
            SnodeSystemType = mnNodeSystemType
        End Get
    End Property

    ReadOnly Property SnodeLsType() As SDNodeLs
        Get
            SnodeLsType = mnNodeLsType
        End Get
    End Property
#End Region

#Region " Schema-related one-time setting "
    Property NodeId() As String
        Get
            NodeId = msNodeId
        End Get
        Set(ByVal Value As String)
            msNodeId = Value
        End Set
    End Property

    Property DeDataType() As EdiDataType
        Get
            DeDataType = mnDataType
        End Get
        Set(ByVal Value As EdiDataType)
            mnDataType = Value
        End Set
    End Property

    Property Description() As String
        Get
            Description = msDescription
        End Get
        Set(ByVal Value As String)
            msDescription = Value
        End Set
    End Property

    Property LoopName() As String
        Get
            LoopName = msLoopName
        End Get
        Set(ByVal Value As String)
            msLoopName = Value
        End Set
    End Property

    Property Usage() As Usage
        Get
            Usage = mnUsage
        End Get
        Set(ByVal Value As Usage)
            mnUsage = Value
        End Set
    End Property

    ''' <summary>
    ''' Loop markers carry no usage of their own, so a System node takes the answer from its first
    ''' child; nested System nodes recurse down until a segment or DE answers. A System node with no
    ''' children has no FirstNode to ask, so the call fails.
    ''' </summary>
    ReadOnly Property LoopRequired() As Boolean
        Get
            Dim bFlag As Boolean = True

            If Me.SnodeType = SDNode.System Then
                bFlag = CType(Me.FirstNode, clsNodeS).LoopRequired
            Else
                ' Only Required counts; Optional, Relational, NotUsed and Unknown all give False.
                bFlag = (Me.Usage = Calvirix.Edi.BinFile.Usage.Required)
            End If
            LoopRequired = bFlag
        End Get
    End Property

    Property FieldMaxLen() As Integer
        Get
            FieldMaxLen = mnMax
        End Get
        Set(ByVal Value As Integer)
            mnMax = Value
        End Set
    End Property

    Property FieldMinLength() As Integer
        Get
            FieldMinLength = mnMin
        End Get
        Set(ByVal Value As Integer)
            mnMin = Value
        End Set
    End Property

    Property RepeatMax() As Integer
        Get
            RepeatMax = mnRepeatMax
        End Get
        Set(ByVal Value As Integer)
            mnRepeatMax = Value
        End Set
    End Property

    Property KeyDEPosition() As Integer
        Get
            KeyDEPosition = mnKeyDEPos
        End Get
        Set(ByVal Value As Integer)
            mnKeyDEPos = Value
        End Set
    End Property

    Property KeySegmentPosition() As Integer
        Get
            KeySegmentPosition = mnKeySegmentPos
        End Get
        Set(ByVal Value As Integer)
            mnKeySegmentPos = Value
        End Set
    End Property

    Property Key() As String
        Get
            Key = msKey
        End Get
        Set(ByVal Value As String)
            msKey = Value
        End Set
    End Property
#End Region

#Region " Transient Properties "
    ''' <summary>
    ''' Default property, so node(doc) counts how many registered document nodes hang directly under
    ''' doc. Nodes deeper in the tree are not counted, and a Nothing argument gives 0.
    ''' </summary>
    Default ReadOnly Property RepeatCount(ByVal ndDoc As clsNodeD) As Integer
        Get
            Dim i As Integer = 0
            Dim o As clsNodeD
            If Not ndDoc Is Nothing Then
                For Each o In maNodeDocs
                    If o.Parent Is ndDoc Then i += 1
                Next
            End If
            Return i
        End Get
    End Property

    ReadOnly Property RepeatOk(ByVal ndDoc As clsNodeD) As Boolean
        Get
            ' Uses a strict less-than, so a further repeat is allowed only while the count is
            ' below the limit. With RepeatMax 2 and one existing child, 1 < 2 gives True; with two
            ' children it gives False. A node whose RepeatMax was never set stays at 0 and returns
            ' False for any document node.
            If Me.RepeatCount(ndDoc) < mnRepeatMax Then Return True
            Return False
        End Get
    End Property

    ReadOnly Property LastDnode() As TreeNode
        Get
            ' Returns the most recently added document node, in AddDocNode order, or Nothing
            ' before any have been added.
            If Me.maNodeDocs.Count > 0 Then
                Return CType(Me.maNodeDocs.Item(Me.maNodeDocs.Count - 1), TreeNode)
            Else
                Return Nothing
            End If
        End Get
    End Property

    Property MapTable() As String
        Get
            Return msMapTable
        End Get
        Set(ByVal Value As String)
            msMapTable = Value
        End Set
    End Property

    Property MapField() As String
        Get
            Return Me.msMapField
        End Get
        Set(ByVal Value As String)
            msMapField = Value
        End Set
    End Property

    Property MapFieldType() As DbFieldType
        Get
            Return mnDbFieldType
        End Get
        Set(ByVal Value As DbFieldType)
            mnDbFieldType = Value
        End Set
    End Property

    ''' <summary>
    ''' Rebuilds the schema line this node was parsed from, choosing the writer by node kind and
    ''' then by system subtype. Unknown kinds produce marker text instead of throwing.
    ''' </summary>
    ReadOnly Property NodeStart() As String
        Get
            Dim sWork As String
            Dim nType As SDNode

            nType = Me.SnodeType
            Select Case nType
                Case SDNode.DE : sWork = Me.DeStart()
                Case SDNode.Segment : sWork = Me.SegmentStart()
                Case SDNode.System
                    Select Case mnNodeSystemType
                        Case SDNodeSystem.LS : sWork = Me.LoopStart()
                        Case SDNodeSystem.ELS : sWork = Me.ELoopStart()
                        Case SDNodeSystem.HLS : sWork = Me.HlStart()
                        Case SDNodeSystem.ESS : sWork = Me.ESegmentStart()
                        Case Else : sWork = "??? Start"
                    End Select
                Case SDNode.Root : sWork = "ROOT S node"
                Case Else : sWork = Me.msNodeId & " S Node ???"
            End Select
            NodeStart = sWork
        End Get
    End Property

    ''' <summary>
    ''' Closing line to pair with NodeStart. Loops, HL blocks and extended blocks get an end marker,
    ''' while segments, DEs and the root give "".
    ''' </summary>
    ReadOnly Property NodeEnd() As String
        Get
            Dim sWork As String
            Dim nType As SDNode

            nType = Me.SnodeType
            Select Case nType
                Case SDNode.DE : sWork = Me.DeEnd()
                Case SDNode.Segment : sWork = Me.SegmentEnd()
                Case SDNode.System
                    Select Case mnNodeSystemType
                        Case SDNodeSystem.LS : sWork = Me.LoopEnd()
                        Case SDNodeSystem.ELS : sWork = Me.ELoopEnd()
                        Case SDNodeSystem.HLS : sWork = Me.HlEnd()
                        Case SDNodeSystem.ESS : sWork = Me.ESegmentEnd()
                        Case Else : sWork = "??? End"
                    End Select
                Case SDNode.Root : sWork = ""
                Case Else : sWork = Me.msNodeId & " S Node ???"
            End Select
            NodeEnd = sWork
        End Get
    End Property

    ''' <summary>
    ''' Writes every print item as "A??*PRT*" + scope + "*n*" + key + "*" + data + "*" + x,y,w,h,
    ''' and joins items with "*". For example, scope H, a fixed string with key K and data Hi at
    ''' 1,2,3,4 gives A??*PRT*H*1*K*Hi*1,2,3,4.
    ''' </summary>
    ReadOnly Property PrintInstruction() As String
        Get
            If Me.moPrintItems.Count = 0 Then Return ""
            Dim sLine As String
            Dim sType As String
            Dim oItem As FormPrintInstruction

            sLine = ""
            sType = ""
            For Each oItem In moPrintItems
                Select Case oItem.mnPrintType
                    Case FormPrintType.FormPrintNone : sType = "*0*"
                    Case FormPrintType.FormPrintFixString : sType = "*1*"
                    Case FormPrintType.FormPrintSelect : sType = "*2*"
                    Case FormPrintType.FormPrintCombo : sType = "*3*"
                    Case FormPrintType.FormPrintTableStart : sType = "*4*"
                    Case FormPrintType.FormPrintLocation : sType = "*5*"
                    Case FormPrintType.FormPrintVariable : sType = "*6*"
                    Case FormPrintType.FormPrintVarMath : sType = "*7*"
                    Case Else : sType = "*99*"
                End Select
                If sLine.Length = 0 Then
                    ' The first item starts the line directly; later items are prefixed with a
                    ' separator so that no leading "*" appears.
                    sLine = String.Concat(New String() {"A??*PRT*", oItem.msScope, sType, oItem.sKey, "*", oItem.sPrintData, "*", Me.LocationString(oItem)})
                Else
                    sLine = String.Concat(New String() {sLine, "*A??*PRT*", oItem.msScope, sType, oItem.sKey, "*", oItem.sPrintData, "*", Me.LocationString(oItem)})
                End If
            Next
            Return sLine
        End Get
    End Property

    ''' <summary>
    ''' Returns the live list rather than a copy, so callers that change it change this node's print
    ''' items.
    ''' </summary>
    ReadOnly Property FormPrintInstructions() As ArrayList
        Get
            Return Me.moPrintItems
        End Get
    End Property
#End Region

#Region " Constructor "
    Public Sub New(ByVal sSegment As String)
        MyBase.New()
        Me.Setup(sSegment, "")
    End Sub

    Public Sub New(ByVal sSegment As String, ByVal sInstruction As String)
        MyBase.New()
        Me.Setup(sSegment, sInstruction)
    End Sub
#End Region

#Region " Public Methods "

    Public Sub AddDocNode(ByVal ndDoc As clsNodeD)
        Me.maNodeDocs.Add(ndDoc)
    End Sub

    ''' <summary>
    ''' Expects seven asterisk-separated fields. Field 0 is skipped, and fields 1, 4 and 5 must
    ''' parse as integers or Integer.Parse throws. For example, "X*1*R*ID*2*3*Qualifier" adds
    ''' sub-element 1, required code R, type ID, length 2 to 3.
    ''' </summary>
    Public Sub AddSubDataElement(ByVal s As String)

        Dim oNde As clsSubDE

        ' A nonexistent list means SetupSchema did not decode this node as a composite DE.
        If Me.moSubDE Is Nothing Then
            Throw New modDef.AppEdiBinIllogicEx("This node is not a compoiste DE" & s)
        Else
            Dim sStrings() As String = s.Split(New Char() {"*"c})
            If sStrings.Length <> 7 Then
                Throw New modDef.AppEdiBinIllogicEx("Invalid rule for a compoiste DE" & s)
            Else
                oNde = New clsSubDE
                With oNde
                    .nIndex = Integer.Parse(sStrings(1))
                    .sRequired = sStrings(2)
                    .sSubDeType = sStrings(3)
                    .nFieldMin = Integer.Parse(sStrings(4))
                    .nFieldMax = Integer.Parse(sStrings(5))
                    .sDescription = sStrings(6)
                End With
                Me.moSubDE.Add(oNde)
            End If
        End If
    End Sub

    Public Function Display() As String
        Dim sWork As String

        ' Builds the tree caption. Segments show id, description and bracketed key, and system
        ' nodes are labelled by their stored id. Because msNodeId is assigned only when the line
        ' had the expected field count, a short system line shows "???".
        Select Case mnNodeType
            Case SDNode.Segment
                sWork = msNodeId & " " & msDescription
                If msKey.Length > 0 Then
                    sWork &= " [" & msKey & "]"
                End If
            Case SDNode.System
                Select Case msNodeId
                    Case "LS"
                        sWork = "Loop " & msLoopName & " " & msDescription
                    Case "HLS"
                        sWork = "HL " & msDescription
                    Case "ELS"
                        sWork = "E Loops-" & msDescription
                    Case "ESS"
                        sWork = "E Segments-" & msDescription
                    Case Else
                        sWork = "???"
                End Select
            Case SDNode.Root, SDNode.DE
                sWork = msDescription
            Case Else
                sWork = "???"
        End Select
        Display = sWork
    End Function

    ''' <summary>
    ''' Both events just refresh the folder icon to match IsExpanded; DE nodes keep their usage icon
    ''' because SetNodeImage ignores them.
    ''' </summary>
    Public Sub NodeCollapsed()
        SetNodeImage()
    End Sub

    Public Sub NodeExpanded()
        SetNodeImage()
    End Sub

    Public Function DebugDisplay() As String
        Dim sLine As String

        ' Repeat shows the registered document count over the limit, and Len shows min then max.
        ' Usage prints as its enum name, not its one-letter code.
        sLine = "NodeId=" & msNodeId & " Usage=" & mnUsage.ToString & " Repeat(" & maNodeDocs.Count.ToString _
        & ", " & mnRepeatMax.ToString _
        & ")  Len(" _
        & mnMin.ToString & ", " & mnMax.ToString _
        & ")  key=" _
        & msKey & " Key Pos(" & mnKeySegmentPos.ToString & ", " & mnKeyDEPos.ToString & ") "
        DebugDisplay = sLine
    End Function

    Public Sub ClearPrintInstruction()
        Me.moPrintItems.Clear()
    End Sub

    Public Sub AddPrintItem(ByVal sScope As String, _
     ByVal nPrintType As FormPrintType, _
     ByVal sKey As String, ByVal sValue As String, _
      ByVal x As Integer, ByVal y As Integer, ByVal w As Integer, ByVal h As Integer)
        Dim oItem As New FormPrintInstruction
        With oItem
            .msScope = sScope
            .mnPrintType = nPrintType
            .sKey = sKey
            .sPrintData = sValue
            .mnPrintX = x
            .mnPrintY = y
            .mnPrintW = w
            .mnPrintH = h
        End With
        Me.moPrintItems.Add(oItem)
    End Sub

    ''' <summary>
    ''' Captions are listed in the same order as the codes *0* to *7* that PrintInstruction writes,
    ''' so a list index matches that code.
    ''' </summary>
    Public Shared Function PrintTypeList() As ArrayList
        Dim aList As New ArrayList
        aList.Add("None")
        aList.Add("Fixed String")
        aList.Add("Select")
        aList.Add("Combo Field")
        aList.Add("Table Start")
        aList.Add("Form Location")
        aList.Add("Define Var")
        aList.Add("Define Math")
        Return aList
    End Function

    ''' <summary>
    ''' Resets to the no-mapping state; Setup calls it so every node starts unmapped with empty
    ''' strings instead of Nothing.
    ''' </summary>
    Public Sub ClearDbMapping()
        Me.mnDbMapType = DbMapType.DbMapNone
        Me.msMapTable = ""
        Me.msMapField = ""
        Me.mnDbFieldType = DbFieldType.DbNone
    End Sub

    ''' <summary>
    ''' Switching to a table mapping blanks the field name but leaves the previous field type
    ''' untouched.
    ''' </summary>
    Public Sub AddDbTableMapping(ByVal sTable As String)
        Me.mnDbMapType = DbMapType.DbMapTable
        Me.msMapTable = sTable.Trim
        Me.msMapField = ""
    End Sub

    ''' <summary>
    ''' Switching to a field mapping blanks the table name; the name is trimmed, so " AMT " is
    ''' stored as "AMT".
    ''' </summary>
    Public Sub AddDbFieldMapping(ByVal sField As String, ByVal nDbType As DbFieldType)
        Me.mnDbMapType = DbMapType.DbMapField
        Me.msMapField = sField.Trim
        Me.mnDbFieldType = nDbType
        Me.msMapTable = ""
    End Sub

    ''' <summary>
    ''' Hands back one name chosen by the current map type, so a caller need not know which of the
    ''' two strings is in use; any other type yields "".
    ''' </summary>
    Public Sub GetDbMapping(ByRef nMapType As DbMapType, ByRef sTableField As String)
        nMapType = Me.mnDbMapType
        If nMapType = DbMapType.DbMapField Then
            sTableField = Me.msMapField
        ElseIf nMapType = DbMapType.DbMapTable Then
            sTableField = Me.msMapTable
        Else
            sTableField = ""
        End If
    End Sub
#End Region

#Region "Private Methods "

    ''' <summary>
    ''' Order matters here: the lists and msKey must exist before SetupSchema runs, because
    ''' SetupSchema calls Display, which reads msKey.Length on segments. The instruction is applied
    ''' last so it can rely on the parsed schema.
    ''' </summary>
    Private Sub Setup(ByVal sSchema As String, ByVal sInstruction As String)
        Me.maNodeDocs = New ArrayList
        Me.ClearDbMapping()

        Me.moPrintItems = New ArrayList()
        msKey = ""

        SetupSchema(sSchema)
        ' An empty instruction skips this step. Otherwise the first token must be exactly "A??",
        ' and the second is matched case-insensitively against MAP or PRT; anything else throws.
        If sInstruction.Length > 0 Then
            Dim sStrings() As String = sInstruction.Split(New Char() {"*"c})
            Select Case sStrings(0)
                Case "A??"
                    Select Case sStrings(1).ToUpper
                        Case "MAP"
                            SetupMap(sInstruction)
                        Case "PRT"
                            SetupPrint(sInstruction)
                        Case Else
                            Throw New modDef.AppEdiBinIllogicEx("clsNodeS.NewSetup-Invalid map:" & sStrings(1))
                    End Select
                Case Else
                    Throw New modDef.AppEdiBinIllogicEx("clsNodeS.NewSetup-Invalid token:" & sStrings(0))
            End Select
        End If
        '
    End Sub

    Private Sub SetupSchema(ByVal sLine As String)
        '
        ' Schema line, decode the string into data element
        ' A??*LS*name*repeat*key*desc[*pos]
        '
        Dim sStrings() As String
        ' Needs at least two fields, because the branch test reads sStrings(1) whenever the first
        ' token is not A??.
        sStrings = Split(sLine, "*")
        If sStrings(0) = "A??" Then
            mnNodeType = SDNode.System
            Select Case sStrings(1)
                Case "LS"
                    mnNodeSystemType = SDNodeSystem.LS
                    ' With fewer than six fields the LS fields stay unset; msLoopName is then
                    ' Nothing, matches no code below and leaves a Regular loop. Example:
                    ' "A??*LS*2000A*1*HL*Billing*3" gives loop 2000A, one repeat, key HL,
                    ' description Billing and key DE position 3.
                    If UBound(sStrings) >= 5 Then
                        '
                        ' LS has to be of this format
                        '
                        msNodeId = "LS"
                        msLoopName = sStrings(2)
                        mnRepeatMax = CInt(sStrings(3))
                        msKey = sStrings(4)
                        msDescription = sStrings(5)
                        If UBound(sStrings) > 5 Then
                            mnKeySegmentPos = 1
                            mnKeyDEPos = CInt(sStrings(6))
                        Else
                            mnKeySegmentPos = 0
                            mnKeyDEPos = 0
                        End If
                    End If
                    ' Loop name 0000 turns the node into the Root instead of a System node, while
                    ' 0001 to 0003 tag the interchange, group and transaction envelopes.
                    Select Case msLoopName
                        Case "0000" : mnNodeType = SDNode.Root
                        Case "0001" : Me.mnNodeLsType = SDNodeLs.ISA
                        Case "0002" : Me.mnNodeLsType = SDNodeLs.GS
                        Case "0003" : Me.mnNodeLsType = SDNodeLs.ST
                        Case Else : Me.mnNodeLsType = SDNodeLs.Regular
                    End Select
                Case "HLS"
                    mnNodeSystemType = SDNodeSystem.HLS
                    ' Requires exactly five fields; any other count leaves the positions at 0 and
                    ' the id unset.
                    If UBound(sStrings) = 4 Then
                        '
                        '  A??*HLS*pos*pos*desc
                        '
                        msNodeId = "HLS"
                        mnKeySegmentPos = CInt(sStrings(2))
                        mnKeyDEPos = CInt(sStrings(3))
                        msDescription = sStrings(4)
                    End If
                Case "ELS"
                    mnNodeSystemType = SDNodeSystem.ELS
                    ' The description is optional here, so "A??*ELS*1*2" is accepted with a blank
                    ' description.
                    If UBound(sStrings) >= 3 Then
                        msNodeId = "ELS"
                        mnKeySegmentPos = CInt(sStrings(2))
                        mnKeyDEPos = CInt(sStrings(3))
                        If UBound(sStrings) > 3 Then
                            msDescription = sStrings(4)
                        End If
                    End If
                Case "ESS"
                    mnNodeSystemType = SDNodeSystem.ESS
                    ' Carries only a DE position, and it must have exactly four fields.
                    If UBound(sStrings) = 3 Then
                        '
                        '  A??*ESS*pos*desc
                        '
                        msNodeId = "ESS"
                        mnKeyDEPos = CInt(sStrings(2))
                        msDescription = sStrings(3)
                    End If
                Case Else
                    Throw New modDef.AppEdiBinIllogicEx("clsNodeS.Setup-invalid system node:" & sStrings(1))
            End Select
            ' The caption is set before the icon, but the two steps are independent; system and
            ' root nodes share the folder icons.
            Me.Text = Display()
            SetNodeImage()
        ElseIf IsNumeric(sStrings(1)) Then
            msNodeId = sStrings(0)
            mnNthDE = CInt(sStrings(1))
            mnUsage = Me.UsageCode(sStrings(2))
            If mnNthDE = 0 Then
                mnNodeType = SDNode.Segment
                mnRepeatMax = CInt(sStrings(3))
                msDescription = sStrings(4)
                ' The key is the optional sixth field; without it msKey keeps the "" set in Setup.
                If UBound(sStrings) > 4 Then
                    msKey = sStrings(5)
                End If
                SetNodeImage()
                Me.Text = Display()
            Else
                ' DE lines need seven fields: id, index, usage, type, min, max, description.
                ' "NM101*01*R*ID*2*3*Entity" becomes a required identifier of length 2 to 3, shown
                ' as "01 Entity".
                mnNodeType = SDNode.DE
                mnDataType = Me.EdiDataTypeCode(sStrings(3))
                mnMin = CInt(sStrings(4))
                mnMax = CInt(sStrings(5))
                msDescription = sStrings(6)
                ' The icon shows the usage. An usage code that maps to Unknown is rejected here,
                ' so only segment lines accept an unrecognized usage.
                Select Case mnUsage
                    Case Usage.Required
                        Me.ImageKey = consSmaDeRequired
                        Me.SelectedImageKey = consSmaDeRequired
                    Case Usage.IsOptional
                        Me.ImageKey = consSmaDeOptional
                        Me.SelectedImageKey = consSmaDeOptional
                    Case Usage.Relational
                        Me.ImageKey = consSmaDeRelational
                        Me.SelectedImageKey = consSmaDeRelational
                    Case Usage.NotUsed
                        Me.ImageKey = consSmaDeNotUsed
                        Me.SelectedImageKey = consSmaDeNotUsed
                    Case Else
                        Throw New modDef.AppEdiBinIllogicEx("clsNodeS.Setup-invalid rule:" & sLine)
                End Select
                Me.Text = sStrings(1) & " " & Display()
                ' Only composite DEs get a sub-element list, which later AddSubDataElement calls
                ' fill.
                If mnDataType = EdiDataType.EdiCompositeDE Then
                    Me.moSubDE = New ArrayList
                End If
            End If
            ' Segments and DEs reset the subtype so NodeStart and DebugNodeType never read a stale
            ' system subtype.
            mnNodeSystemType = SDNodeSystem.Unknown
        Else
            ' Lines that match neither form are kept as Unknown nodes with no caption or icon, and
            ' no exception is raised.
            mnNodeType = SDNode.Unknown
            mnNodeSystemType = SDNodeSystem.Unknown
        End If
    End Sub

    Private Sub SetupMap(ByVal s As String)
        Dim sStrings() As String = s.Split(New Char() {"*"c})

        ' Only the third field, the table name, is read, and the map type is left as Setup cleared
        ' it.
        If sStrings.Length > 2 Then
            msMapTable = sStrings(2)
        End If
    End Sub

    Private Sub SetupPrint(ByVal s As String)
        Dim sStrings() As String = s.Split(New Char() {"*"c})
        Dim oItem As New FormPrintInstruction

        If sStrings.Length > 2 Then
            ' Field 2 picks the print type. Type 1 also reads an area from field 3, type 2 takes
            ' no area, and other numbers add nothing; a non-numeric field throws from
            ' Integer.Parse.
            Select Case Integer.Parse(sStrings(2))
                Case 1
                    oItem.mnPrintType = FormPrintType.FormPrintFixString
                    Me.SetPrintArea(oItem, sStrings(3))
                    moPrintItems.Add(oItem)
                Case 2
                    oItem.mnPrintType = FormPrintType.FormPrintSelect
                    Me.moPrintItems.Add(oItem)
                Case Else
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Expects exactly four comma-separated numbers, x,y,w,h. A wrong count or an unparsable number
    ''' leaves all four at 0, because the exception is caught and discarded. For example,
    ''' "10,20,100,15" sets all four, while "10,20" leaves zeros.
    ''' </summary>
    Private Sub SetPrintArea(ByVal oItem As FormPrintInstruction, ByVal s As String)
        Dim sStrings() As String = s.Split(New Char() {","c})
        With oItem
            .mnPrintX = 0
            .mnPrintY = 0
            .mnPrintW = 0
            .mnPrintH = 0
            Try
                If sStrings.Length = 4 Then
                    .mnPrintX = Single.Parse(sStrings(0))
                    .mnPrintY = Single.Parse(sStrings(1))
                    .mnPrintW = Single.Parse(sStrings(2))
                    .mnPrintH = Single.Parse(sStrings(3))
                End If
            Catch ex As Exception
            End Try
        End With
    End Sub

    Private Sub SetNodeImage()
        ' Only container nodes switch between open and closed icons; DE nodes keep the usage icon
        ' set during parsing, and Unknown nodes get none.
        Select Case mnNodeType
            Case SDNode.System, SDNode.Root
                If Me.IsExpanded Then
                    Me.ImageKey = consOpen
                    Me.SelectedImageKey = consOpen
                Else
                    Me.ImageKey = consClosed
                    Me.SelectedImageKey = consClosed
                End If
            Case SDNode.Segment
                If Me.IsExpanded Then
                    Me.ImageKey = consSmaOpen
                    Me.SelectedImageKey = consSmaOpen
                Else
                    Me.ImageKey = consSmaClosed
                    Me.SelectedImageKey = consSmaClosed
                End If
        End Select
    End Sub
    '
    '
    ' S node to sInstruction mapping functions
    ' to be called only in the setup window
    '   S node to S (schema) ====> schema library
    '   S node to A node ========> A (instruction) library
    '
    ' Loop structure
    '
    Private Function LoopStart() As String
        '  A??*LS*name*repeat*keys*desc[*pos]
        Dim sLine As String = "A??*LS*" & Me.msLoopName & "*" & Me.mnRepeatMax.ToString & "*" & msKey & "*" & msDescription
        ' Only a line that gave the key position set the key segment position.
        If mnKeySegmentPos > 0 Then sLine &= "*" & mnKeyDEPos.ToString
        ' For example, loop 2000A with repeat 1, key HL and description Billing gives
        ' "A??*LS*2000A*1*HL*Billing", plus "*3" when a key DE position was parsed.
        Return sLine
    End Function

    Private Function LoopEnd() As String
        'A??*LE
        Return ("A??*LE")
    End Function
    '
    ' E LoopStart Schema line
    '
    Private Function ELoopStart() As String
        'A??*ELS*pos*pos*desc
        Return ("A??*ELS*" & Me.mnKeySegmentPos.ToString & "*" & Me.mnKeyDEPos.ToString _
            & "*" & msDescription)
    End Function

    ''' <summary>
    ''' The ELS, HLS and ESS starts each get a matching end marker so that a reader can find where
    ''' the block closes.
    ''' </summary>
    Private Function ELoopEnd() As String
        Return ("A??*ELE")
    End Function
    '
    ' HL start and end
    '
    Private Function HlStart() As String
        'A??*HLS*pos*pos*desc
        Return ("A??*HLS*" & Me.mnKeySegmentPos.ToString & "*" & Me.mnKeyDEPos.ToString _
            & "*" & Me.msDescription)
    End Function

    ''' <summary>
    ''' HlStart writes both positions and the description, which is the exact five-field form that
    ''' SetupSchema requires for HLS.
    ''' </summary>
    Private Function HlEnd() As String
        Return ("A??*HLE")
    End Function
    '
    ' Segment node
    '
    Private Function SegmentStart() As String
        'NM1*00*R*1*desc*key
        Dim sResult As String = Me.msNodeId & "*00*" & UsageChar(mnUsage) & "*" & Me.mnRepeatMax.ToString & "*" & msDescription
        ' The key is appended only when non-empty, which keeps the output in the five-field form
        ' SetupSchema also accepts.
        If Not Me.msKey Is Nothing Then
            If msKey.Length > 0 Then
                sResult &= "*" & Me.msKey
            End If
        End If
        Return sResult
    End Function

    ''' <summary>
    ''' Segments and DEs have no closing line, so NodeEnd returns "" for them.
    ''' </summary>
    Private Function SegmentEnd() As String
        Return ""
    End Function
    '
    ' E Segement start and end
    '   ..A??*ESS* pos * Segment Name
    Private Function ESegmentStart() As String
        ' Writes exactly four fields, the only count SetupSchema's ESS branch accepts.
        Return "A??*ESS*" & mnKeyDEPos.ToString & "*" & msDescription
    End Function

    Private Function ESegmentEnd() As String
        Return "A??*ESE"
    End Function
    '
    ' Data Element node
    '
    Private Function DeStart() As String
        'NM101*R*ID*2*7**1
        Dim sOrder As String
        Dim sMin As String
        ' Pads the DE index to two digits by taking the last two characters: 1 gives "001" and
        ' then "01", 12 gives "12", and only the last two digits survive above 99. A composite DE
        ' with minimum 0 writes "0000", which CInt reads back as 0.
        sOrder = "00" & mnNthDE.ToString
        If mnDataType = EdiDataType.EdiCompositeDE And mnMin = 0 Then
            sMin = "0000"
        Else
            sMin = mnMin.ToString
        End If
        Return Me.msNodeId & "*" _
            & sOrder.Substring(sOrder.Length - 2, 2) & "*" _
            & UsageChar(mnUsage) & "*" _
            & EdiDataTypeString(mnDataType) & "*" _
            & sMin & "*" _
            & mnMax.ToString & "*" _
            & Me.msDescription
    End Function

    Private Function DeEnd() As String
        Return ""
    End Function

    ''' <summary>
    ''' Written as x,y,w,h joined by commas, which is the same order SetPrintArea parses.
    ''' </summary>
    Private Function LocationString(ByVal o As FormPrintInstruction) As String
        Return (o.mnPrintX.ToString & "," & o.mnPrintY.ToString & "," & o.mnPrintW.ToString & "," & o.mnPrintH.ToString)
    End Function

    Private Function UsageChar(ByVal nUsage As Usage) As String
        Dim sResult As String

        ' Writes the canonical letter, so UsageCode followed by UsageChar normalizes the input: M
        ' becomes R, and S or C becomes O.
        Select Case nUsage
            Case Usage.Required : sResult = "R"
            Case Usage.IsOptional : sResult = "O"
            Case Usage.Relational : sResult = "X"
            Case Usage.NotUsed : sResult = "N"
            Case Else : sResult = "?"
        End Select
        Return sResult
    End Function

    Private Function UsageCode(ByVal sUsage As String) As Usage
        ' Input is trimmed and upper-cased first, so " m " is read as Required. Codes that are not
        ' listed give Unknown, which the DE branch of SetupSchema then rejects.
        Select Case sUsage.Trim.ToUpper
            Case "R", "M" : Return Usage.Required
            Case "O", "S", "C" : Return Usage.IsOptional
            Case "X" : Return Usage.Relational
            Case "N" : Return Usage.NotUsed
            Case Else : Return Usage.Unknown
        End Select
    End Function

    Private Function EdiDataTypeCode(ByVal sData As String) As EdiDataType
        Select Case sData.Trim.ToUpper
            Case "R"
                Return EdiDataType.EdiDecimal
            Case "ID"
                Return EdiDataType.EdiIdentifier
            Case "AN"
                Return EdiDataType.EdiString
            Case "DT"
                Return EdiDataType.EdiDate
            Case "TM"
                Return EdiDataType.EdiTime
            Case "B"
                Return EdiDataType.EdiBinary
            Case "CP"
                Return EdiDataType.EdiCompositeDE
            Case Else
                ' Any other code that starts with N, such as N0 or N2, is numeric. Codes that
                ' match nothing fall through to the exception below.
                If sData.Substring(0, 1) = "N" Then
                    Return EdiDataType.EdiNumeric
                End If
        End Select
        Throw New System.Exception("Invalid data type:" & sData)
    End Function

    ''' <summary>
    ''' Inverse of EdiDataTypeCode. Numeric is always written as plain N, so a code parsed as N2
    ''' comes back as N.
    ''' </summary>
    Private Function EdiDataTypeString(ByVal nDT As EdiDataType) As String
        Select Case nDT
            Case EdiDataType.EdiNumeric : Return "N"
            Case EdiDataType.EdiDecimal : Return "R"
            Case EdiDataType.EdiIdentifier : Return "ID"
            Case EdiDataType.EdiString : Return "AN"
            Case EdiDataType.EdiDate : Return "DT"
            Case EdiDataType.EdiTime : Return "TM"
            Case EdiDataType.EdiBinary : Return "B"
            Case EdiDataType.EdiCompositeDE : Return "CP"
            Case Else
                Throw New System.Exception("Invalid EDI data type:" & nDT.ToString)
        End Select
    End Function

#End Region

End Class
