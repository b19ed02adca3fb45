''' <summary>
''' One component of a composite data element, read from an A01 schema line.
''' </summary>
Public Class clsSubDE
    Public nIndex As Integer
    Public sRequired As String
    Public sSubDeType As String
    Public nFieldMin As Integer
    Public nFieldMax As Integer
    Public sDescription As String
End Class
