Namespace HipaaViewer
Partial Class frmOptions
    Inherits System.Windows.Forms.Form

    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents chkExpandST As System.Windows.Forms.CheckBox
    Friend WithEvents tc As System.Windows.Forms.TabControl
    Friend WithEvents chkExpandGS As System.Windows.Forms.CheckBox
    Friend WithEvents tpFont As System.Windows.Forms.TabPage
    Friend WithEvents tpColor As System.Windows.Forms.TabPage
    Friend WithEvents cmdSmaBack As System.Windows.Forms.Button
    Friend WithEvents picSmaBack As System.Windows.Forms.PictureBox
    Friend WithEvents chkExpandISA As System.Windows.Forms.CheckBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents cmdSmaColor As System.Windows.Forms.Button
    Friend WithEvents picSmaColor As System.Windows.Forms.PictureBox
    Friend WithEvents cmdDocBack As System.Windows.Forms.Button
    Friend WithEvents picDocBack As System.Windows.Forms.PictureBox
    Friend WithEvents cmdDocColor As System.Windows.Forms.Button
    Friend WithEvents txtFileExt As System.Windows.Forms.TextBox
    Friend WithEvents picDocColor As System.Windows.Forms.PictureBox
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents cmdApply As System.Windows.Forms.Button
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents txtDocFont As System.Windows.Forms.TextBox
    Friend WithEvents cmdColorDefault As System.Windows.Forms.Button
    Friend WithEvents cmdDocFont As System.Windows.Forms.Button
    Friend WithEvents cmdSmaFont As System.Windows.Forms.Button
    Friend WithEvents cmdOk As System.Windows.Forms.Button
    Friend WithEvents cmdFontDefault As System.Windows.Forms.Button
    Friend WithEvents txtSmaFont As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents tpGeneral As System.Windows.Forms.TabPage
    Friend WithEvents cboSelimiter As System.Windows.Forms.ComboBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents cboDelimiter As System.Windows.Forms.ComboBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.tc = New System.Windows.Forms.TabControl
        Me.tpGeneral = New System.Windows.Forms.TabPage
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.txtFileExt = New System.Windows.Forms.TextBox
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.cboSelimiter = New System.Windows.Forms.ComboBox
        Me.Label8 = New System.Windows.Forms.Label
        Me.cboDelimiter = New System.Windows.Forms.ComboBox
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.chkExpandISA = New System.Windows.Forms.CheckBox
        Me.chkExpandGS = New System.Windows.Forms.CheckBox
        Me.chkExpandST = New System.Windows.Forms.CheckBox
        Me.tpFont = New System.Windows.Forms.TabPage
        Me.cmdFontDefault = New System.Windows.Forms.Button
        Me.cmdSmaFont = New System.Windows.Forms.Button
        Me.txtSmaFont = New System.Windows.Forms.TextBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.cmdDocFont = New System.Windows.Forms.Button
        Me.txtDocFont = New System.Windows.Forms.TextBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.tpColor = New System.Windows.Forms.TabPage
        Me.cmdColorDefault = New System.Windows.Forms.Button
        Me.cmdSmaBack = New System.Windows.Forms.Button
        Me.picSmaBack = New System.Windows.Forms.PictureBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.cmdSmaColor = New System.Windows.Forms.Button
        Me.picSmaColor = New System.Windows.Forms.PictureBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.cmdDocBack = New System.Windows.Forms.Button
        Me.picDocBack = New System.Windows.Forms.PictureBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.cmdDocColor = New System.Windows.Forms.Button
        Me.picDocColor = New System.Windows.Forms.PictureBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.cmdOk = New System.Windows.Forms.Button
        Me.cmdApply = New System.Windows.Forms.Button
        Me.tc.SuspendLayout()
        Me.tpGeneral.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.tpFont.SuspendLayout()
        Me.tpColor.SuspendLayout()
        Me.SuspendLayout()
        '
        'tc
        '
        Me.tc.AccessibleRole = System.Windows.Forms.AccessibleRole.TitleBar
        Me.tc.Controls.AddRange(New System.Windows.Forms.Control() {Me.tpGeneral, Me.tpFont, Me.tpColor})
        Me.tc.Location = New System.Drawing.Point(7, 8)
        Me.tc.Name = "tc"
        Me.tc.SelectedIndex = 0
        Me.tc.Size = New System.Drawing.Size(380, 257)
        Me.tc.TabIndex = 12
        '
        'tpGeneral
        '
        Me.tpGeneral.Controls.AddRange(New System.Windows.Forms.Control() {Me.GroupBox3, Me.GroupBox2, Me.GroupBox1})
        Me.tpGeneral.Location = New System.Drawing.Point(4, 22)
        Me.tpGeneral.Name = "tpGeneral"
        Me.tpGeneral.Size = New System.Drawing.Size(372, 231)
        Me.tpGeneral.TabIndex = 2
        Me.tpGeneral.Text = "General"
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.AddRange(New System.Windows.Forms.Control() {Me.txtFileExt})
        Me.GroupBox3.Location = New System.Drawing.Point(16, 24)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(184, 72)
        Me.GroupBox3.TabIndex = 3
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = " Document File Extension"
        '
        'txtFileExt
        '
        Me.txtFileExt.Location = New System.Drawing.Point(16, 32)
        Me.txtFileExt.Name = "txtFileExt"
        Me.txtFileExt.Size = New System.Drawing.Size(120, 20)
        Me.txtFileExt.TabIndex = 0
        Me.txtFileExt.Text = ""
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.AddRange(New System.Windows.Forms.Control() {Me.Label7, Me.cboSelimiter, Me.Label8, Me.cboDelimiter})
        Me.GroupBox2.Location = New System.Drawing.Point(16, 104)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(184, 97)
        Me.GroupBox2.TabIndex = 2
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = " Separators"
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(9, 63)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(79, 23)
        Me.Label7.TabIndex = 2
        Me.Label7.Text = "Data Elements"
        '
        'cboSelimiter
        '
        Me.cboSelimiter.Location = New System.Drawing.Point(88, 24)
        Me.cboSelimiter.Name = "cboSelimiter"
        Me.cboSelimiter.Size = New System.Drawing.Size(56, 21)
        Me.cboSelimiter.TabIndex = 1
        Me.cboSelimiter.Text = "ComboBox1"
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(9, 29)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(57, 16)
        Me.Label8.TabIndex = 0
        Me.Label8.Text = "Segments"
        '
        'cboDelimiter
        '
        Me.cboDelimiter.Location = New System.Drawing.Point(88, 61)
        Me.cboDelimiter.Name = "cboDelimiter"
        Me.cboDelimiter.Size = New System.Drawing.Size(56, 21)
        Me.cboDelimiter.TabIndex = 3
        Me.cboDelimiter.Text = "ComboBox2"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.AddRange(New System.Windows.Forms.Control() {Me.chkExpandISA, Me.chkExpandGS, Me.chkExpandST})
        Me.GroupBox1.Location = New System.Drawing.Point(216, 24)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(136, 181)
        Me.GroupBox1.TabIndex = 1
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = " When open Document "
        '
        'chkExpandISA
        '
        Me.chkExpandISA.Location = New System.Drawing.Point(16, 30)
        Me.chkExpandISA.Name = "chkExpandISA"
        Me.chkExpandISA.Size = New System.Drawing.Size(113, 31)
        Me.chkExpandISA.TabIndex = 4
        Me.chkExpandISA.Text = "Expand ISA / IEA"
        '
        'chkExpandGS
        '
        Me.chkExpandGS.Location = New System.Drawing.Point(16, 76)
        Me.chkExpandGS.Name = "chkExpandGS"
        Me.chkExpandGS.Size = New System.Drawing.Size(113, 30)
        Me.chkExpandGS.TabIndex = 3
        Me.chkExpandGS.Text = "Expand GS / GE"
        '
        'chkExpandST
        '
        Me.chkExpandST.Location = New System.Drawing.Point(16, 129)
        Me.chkExpandST.Name = "chkExpandST"
        Me.chkExpandST.Size = New System.Drawing.Size(113, 30)
        Me.chkExpandST.TabIndex = 2
        Me.chkExpandST.Text = "Expand ST /SE"
        '
        'tpFont
        '
        Me.tpFont.Controls.AddRange(New System.Windows.Forms.Control() {Me.cmdFontDefault, Me.cmdSmaFont, Me.txtSmaFont, Me.Label6, Me.cmdDocFont, Me.txtDocFont, Me.Label5})
        Me.tpFont.Location = New System.Drawing.Point(4, 22)
        Me.tpFont.Name = "tpFont"
        Me.tpFont.Size = New System.Drawing.Size(372, 231)
        Me.tpFont.TabIndex = 0
        Me.tpFont.Text = "Fonts"
        '
        'cmdFontDefault
        '
        Me.cmdFontDefault.Location = New System.Drawing.Point(16, 104)
        Me.cmdFontDefault.Name = "cmdFontDefault"
        Me.cmdFontDefault.Size = New System.Drawing.Size(120, 24)
        Me.cmdFontDefault.TabIndex = 6
        Me.cmdFontDefault.Text = "Use Default Fonts"
        '
        'cmdSmaFont
        '
        Me.cmdSmaFont.Location = New System.Drawing.Point(321, 61)
        Me.cmdSmaFont.Name = "cmdSmaFont"
        Me.cmdSmaFont.Size = New System.Drawing.Size(22, 22)
        Me.cmdSmaFont.TabIndex = 5
        Me.cmdSmaFont.Text = "..."
        '
        'txtSmaFont
        '
        Me.txtSmaFont.Location = New System.Drawing.Point(168, 61)
        Me.txtSmaFont.Name = "txtSmaFont"
        Me.txtSmaFont.Size = New System.Drawing.Size(146, 20)
        Me.txtSmaFont.TabIndex = 4
        Me.txtSmaFont.Text = "Transaction Set"
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(15, 61)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(131, 22)
        Me.Label6.TabIndex = 3
        Me.Label6.Text = "Schema Pane Font:"
        '
        'cmdDocFont
        '
        Me.cmdDocFont.Location = New System.Drawing.Point(321, 23)
        Me.cmdDocFont.Name = "cmdDocFont"
        Me.cmdDocFont.Size = New System.Drawing.Size(22, 22)
        Me.cmdDocFont.TabIndex = 2
        Me.cmdDocFont.Text = "..."
        '
        'txtDocFont
        '
        Me.txtDocFont.Location = New System.Drawing.Point(168, 23)
        Me.txtDocFont.Name = "txtDocFont"
        Me.txtDocFont.Size = New System.Drawing.Size(146, 20)
        Me.txtDocFont.TabIndex = 1
        Me.txtDocFont.Text = "Tallenia Corp"
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(15, 23)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(131, 22)
        Me.Label5.TabIndex = 0
        Me.Label5.Text = "Document Pane Font:"
        '
        'tpColor
        '
        Me.tpColor.Controls.AddRange(New System.Windows.Forms.Control() {Me.cmdColorDefault, Me.cmdSmaBack, Me.picSmaBack, Me.Label4, Me.cmdSmaColor, Me.picSmaColor, Me.Label3, Me.cmdDocBack, Me.picDocBack, Me.Label2, Me.cmdDocColor, Me.picDocColor, Me.Label1})
        Me.tpColor.Location = New System.Drawing.Point(4, 22)
        Me.tpColor.Name = "tpColor"
        Me.tpColor.Size = New System.Drawing.Size(372, 231)
        Me.tpColor.TabIndex = 1
        Me.tpColor.Text = "Colors"
        '
        'cmdColorDefault
        '
        Me.cmdColorDefault.Location = New System.Drawing.Point(24, 185)
        Me.cmdColorDefault.Name = "cmdColorDefault"
        Me.cmdColorDefault.Size = New System.Drawing.Size(120, 24)
        Me.cmdColorDefault.TabIndex = 24
        Me.cmdColorDefault.Text = "Use Default Colors"
        '
        'cmdSmaBack
        '
        Me.cmdSmaBack.Location = New System.Drawing.Point(292, 145)
        Me.cmdSmaBack.Name = "cmdSmaBack"
        Me.cmdSmaBack.Size = New System.Drawing.Size(22, 23)
        Me.cmdSmaBack.TabIndex = 23
        Me.cmdSmaBack.Text = "..."
        '
        'picSmaBack
        '
        Me.picSmaBack.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.picSmaBack.Location = New System.Drawing.Point(248, 145)
        Me.picSmaBack.Name = "picSmaBack"
        Me.picSmaBack.Size = New System.Drawing.Size(22, 23)
        Me.picSmaBack.TabIndex = 22
        Me.picSmaBack.TabStop = False
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(22, 144)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(205, 23)
        Me.Label4.TabIndex = 21
        Me.Label4.Text = "Schema Pane Background Color"
        '
        'cmdSmaColor
        '
        Me.cmdSmaColor.Location = New System.Drawing.Point(292, 102)
        Me.cmdSmaColor.Name = "cmdSmaColor"
        Me.cmdSmaColor.Size = New System.Drawing.Size(22, 22)
        Me.cmdSmaColor.TabIndex = 20
        Me.cmdSmaColor.Text = "..."
        '
        'picSmaColor
        '
        Me.picSmaColor.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.picSmaColor.Location = New System.Drawing.Point(248, 102)
        Me.picSmaColor.Name = "picSmaColor"
        Me.picSmaColor.Size = New System.Drawing.Size(22, 22)
        Me.picSmaColor.TabIndex = 19
        Me.picSmaColor.TabStop = False
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(22, 104)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(205, 22)
        Me.Label3.TabIndex = 18
        Me.Label3.Text = "Schema Selected Node Color"
        '
        'cmdDocBack
        '
        Me.cmdDocBack.Location = New System.Drawing.Point(292, 61)
        Me.cmdDocBack.Name = "cmdDocBack"
        Me.cmdDocBack.Size = New System.Drawing.Size(22, 23)
        Me.cmdDocBack.TabIndex = 17
        Me.cmdDocBack.Text = "..."
        '
        'picDocBack
        '
        Me.picDocBack.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.picDocBack.Location = New System.Drawing.Point(248, 61)
        Me.picDocBack.Name = "picDocBack"
        Me.picDocBack.Size = New System.Drawing.Size(22, 23)
        Me.picDocBack.TabIndex = 16
        Me.picDocBack.TabStop = False
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(22, 63)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(205, 23)
        Me.Label2.TabIndex = 15
        Me.Label2.Text = "Document Pane Backgroud Color"
        '
        'cmdDocColor
        '
        Me.cmdDocColor.Location = New System.Drawing.Point(292, 23)
        Me.cmdDocColor.Name = "cmdDocColor"
        Me.cmdDocColor.Size = New System.Drawing.Size(22, 22)
        Me.cmdDocColor.TabIndex = 14
        Me.cmdDocColor.Text = "..."
        '
        'picDocColor
        '
        Me.picDocColor.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.picDocColor.Location = New System.Drawing.Point(248, 23)
        Me.picDocColor.Name = "picDocColor"
        Me.picDocColor.Size = New System.Drawing.Size(22, 22)
        Me.picDocColor.TabIndex = 13
        Me.picDocColor.TabStop = False
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(22, 23)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(205, 22)
        Me.Label1.TabIndex = 12
        Me.Label1.Text = "Document Selected Node Color"
        '
        'cmdCancel
        '
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Location = New System.Drawing.Point(29, 280)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(88, 31)
        Me.cmdCancel.TabIndex = 13
        Me.cmdCancel.Text = "Cancel"
        '
        'cmdOk
        '
        Me.cmdOk.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.cmdOk.Location = New System.Drawing.Point(157, 280)
        Me.cmdOk.Name = "cmdOk"
        Me.cmdOk.Size = New System.Drawing.Size(88, 31)
        Me.cmdOk.TabIndex = 14
        Me.cmdOk.Text = "Ok"
        '
        'cmdApply
        '
        Me.cmdApply.Location = New System.Drawing.Point(285, 280)
        Me.cmdApply.Name = "cmdApply"
        Me.cmdApply.Size = New System.Drawing.Size(88, 31)
        Me.cmdApply.TabIndex = 15
        Me.cmdApply.Text = "Apply"
        '
        'frmOptions
        '
        Me.AcceptButton = Me.cmdOk
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(394, 325)
        Me.ControlBox = False
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.cmdApply, Me.cmdOk, Me.cmdCancel, Me.tc})
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmOptions"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "EDI Viewer Options"
        Me.tc.ResumeLayout(False)
        Me.tpGeneral.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.tpFont.ResumeLayout(False)
        Me.tpColor.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
End Class
End Namespace
