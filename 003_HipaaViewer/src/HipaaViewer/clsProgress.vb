' Opens a progress window when constructed. Each Status assignment shows the text, repaints the
' window and brings it to the front, and Close dismisses it.
Namespace HipaaViewer
Friend Class clsProgress
    Private moWin As frmProgress
    Public Sub New()
        moWin = New frmProgress
        moWin.Show()
    End Sub
    Public WriteOnly Property Status()
        Set(ByVal Value)
            moWin.txtStatus.Text = Value
            moWin.Refresh()
            moWin.BringToFront()
        End Set
    End Property
    Public Sub Show()
        moWin.BringToFront()
    End Sub
    Public Sub Close()
        moWin.Close()
    End Sub

End Class

End Namespace
