' Shows the About dialog: the constructor attaches a link to the web label, a click passes that
' link's data to the shell, and loading fills the title, product and license labels.
Option Strict On

Namespace HipaaViewer
Public Class frmAbout

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        Me.llbWeb.Links.Add(0, 21, "http://www.calvirix-computing.com")
    End Sub

    Private Sub llbWeb_LinkClicked(ByVal sender As Object, _
        ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) _
        Handles llbWeb.LinkClicked

        Dim sLink As String
        sLink = CStr(e.Link.LinkData)
        ' Process.Start opens the link's data with the system's default handler.
        Process.Start(sLink)
    End Sub

    Private Sub frmAbout_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Text = My.Application.Info.ProductName + "  " + My.Application.Info.Version.ToString(2)
        Me.lblProduct.Text = Me.Text()
        Me.lblLicense.Text = goSchema.License
    End Sub
End Class
End Namespace
