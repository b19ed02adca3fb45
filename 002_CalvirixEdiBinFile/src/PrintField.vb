''' <summary>
''' Plain data holder pairing a string with four public Single values.
''' </summary>
Public Class PrintField
    Public sData As String
    Public nX, nY, nW, nH As Single
End Class
