''' <summary>
''' Tree node for one part of a parsed document: a loop, HL level, segment or data element, tied to
''' the schema node it matched. Building one registers it with that schema node, whose repeat
''' counts clsTreeD's matching reads.
''' </summary>
Public Class clsNodeD
    Inherits TreeNode

    Private moNodeS As clsNodeS
    Private msValue As String

    Public Sub New(ByVal ndSchema As clsNodeS, ByVal sValue As String)
        MyBase.New(sValue)
        msValue = sValue
        moNodeS = ndSchema
        moNodeS.AddDocNode(Me)
        SetNodeImage()
    End Sub

    ReadOnly Property DnodeValue() As String
        Get
            Return msValue
        End Get
    End Property

    ReadOnly Property DnodeSchema() As clsNodeS
        Get
            Return moNodeS
        End Get
    End Property

    ReadOnly Property DNodeType() As SDNode
        Get
            Return moNodeS.SnodeType
        End Get
    End Property

    ReadOnly Property DNodeSysType() As SDNodeSystem
        Get
            Return moNodeS.SnodeSystemType
        End Get
    End Property

    ''' <summary>
    ''' Marks a segment that matched no schema node; the raw segment is kept as the tool tip.
    ''' </summary>
    Public Sub SetErrorNodeIcon(ByVal sSegment As String)
        Me.ImageKey = consErrorFolder
        Me.SelectedImageKey = consErrorFolder
        Me.ToolTipText = sSegment
    End Sub

    Public Sub NodeCollapsed()
        SetNodeImage()
    End Sub

    Public Sub NodeExpanded()
        SetNodeImage()
    End Sub

    Private Sub SetNodeImage()
        Dim sKey As String
        Select Case moNodeS.SnodeType
            Case SDNode.System, SDNode.Root
                sKey = If(Me.IsExpanded, consOpen, consClosed)
            Case SDNode.Segment
                sKey = If(Me.IsExpanded, consDocOpen, consDocClosed)
            Case SDNode.DE
                Select Case moNodeS.Usage
                    Case Usage.Required : sKey = consDocDeRequired
                    Case Usage.IsOptional : sKey = consDocDeOptional
                    Case Usage.Relational : sKey = consDocDeRelational
                    Case Usage.NotUsed : sKey = consDocDeNotUsed
                    Case Else : sKey = consDocDeUnknown
                End Select
            Case Else
                Return
        End Select
        Me.ImageKey = sKey
        Me.SelectedImageKey = sKey
    End Sub
End Class
