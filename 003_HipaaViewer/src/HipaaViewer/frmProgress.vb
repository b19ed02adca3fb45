Namespace HipaaViewer
''' <summary>
''' Small window that clsProgress shows while a document is read; txtStatus holds the status.
''' </summary>
Friend Class frmProgress
    Inherits System.Windows.Forms.Form
    Friend txtStatus As New TextBox

    Public Sub New()
        MyBase.New()
        txtStatus.ReadOnly = True
        txtStatus.Dock = DockStyle.Fill
        Me.Controls.Add(txtStatus)
        Me.ClientSize = New Size(300, 20)
        Me.FormBorderStyle = FormBorderStyle.FixedToolWindow
        Me.Text = "Progress"
    End Sub
End Class
End Namespace
