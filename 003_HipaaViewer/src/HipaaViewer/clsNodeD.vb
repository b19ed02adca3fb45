' Tree node for one parsed document item. Its kind is fixed when it is built, while its id,
' subtype, value and linked schema node are assigned afterwards. Assigning the value also updates
' the text the node shows in the tree.
Namespace HipaaViewer
Public Class clsNodeD
    Inherits Windows.Forms.TreeNode
    Private mnType As NodeDocType
    Private mnSubType As NodeDocSubType
    Private msNodeId As String
    Private moNodeS As clsNodeS
    Private msValue As String
    Public Enum NodeDocSubType
        DnodeStUnknown = 0
        DnodeStISA
        DnodeStGS
        DnodeStST
    End Enum

    Public Enum NodeDocType
        DnodeUnknown = 0
        DnodeRoot
        DnodeSystem
        DnodeSegment
        DnodeDE
    End Enum
    ''' <summary>
    ''' Only a constructor sets this, so a node's kind cannot change after the node is created.
    ''' </summary>
    Public ReadOnly Property DnodeType() As NodeDocType
        Get
            DnodeType = mnType
        End Get
    End Property
    Public Property DnodeSubType() As NodeDocSubType
        Get
            DnodeSubType = mnSubType
        End Get
        Set(ByVal Value As NodeDocSubType)
            mnSubType = Value
        End Set
    End Property
    Public Property DnodeId() As String
        Get
            DnodeId = msNodeId
        End Get
        Set(ByVal Value As String)
            msNodeId = Value
        End Set
    End Property
    Public Property DnodeValue() As String
        Get
            DnodeValue = msValue
        End Get
        Set(ByVal Value As String)
            msValue = Value
            ' The tree shows the raw value as the node's caption, so changing DnodeValue is what
            ' relabels the node.
            Me.Text = Value
        End Set
    End Property
    Public Property DnodeSchema() As clsNodeS
        Get
            DnodeSchema = moNodeS
        End Get
        Set(ByVal Value As clsNodeS)
            moNodeS = Value
        End Set
    End Property
    Public Sub New(ByVal nType As NodeDocType)
        mnType = nType
    End Sub
    Public Sub New(ByVal nType As NodeDocType, ByVal sNodeId As String)
        mnType = nType
        msNodeId = sNodeId
    End Sub
    ''' <summary>
    ''' Gives text for debugging. For example, id 'A1' and value 'X' give 'Id:A1 Value:X'. Unlike
    ''' DnodeValue, it does not change Text.
    ''' </summary>
    Public Function Display() As String
        Dim sDisp As String

        sDisp = "Id:" & msNodeId & " Value:" & msValue
        Display = sDisp
    End Function
End Class

End Namespace
