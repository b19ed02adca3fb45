Namespace Calvirix.HipaaViewer
Partial Class frmOptions
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents tc As System.Windows.Forms.TabControl
    Friend WithEvents tpFont As System.Windows.Forms.TabPage
    Friend WithEvents tpColor As System.Windows.Forms.TabPage
    Friend WithEvents cmdSmaBack As System.Windows.Forms.Button
    Friend WithEvents picSmaBack As System.Windows.Forms.PictureBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents cmdSmaColor As System.Windows.Forms.Button
    Friend WithEvents picSmaColor As System.Windows.Forms.PictureBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents cmdDocBack As System.Windows.Forms.Button
    Friend WithEvents picDocBack As System.Windows.Forms.PictureBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents cmdDocColor As System.Windows.Forms.Button
    Friend WithEvents picDocColor As System.Windows.Forms.PictureBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents cmdOk As System.Windows.Forms.Button
    Friend WithEvents cmdApply As System.Windows.Forms.Button
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents txtDocFont As System.Windows.Forms.TextBox
    Friend WithEvents cmdDocFont As System.Windows.Forms.Button
    Friend WithEvents cmdSmaFont As System.Windows.Forms.Button
    Friend WithEvents txtSmaFont As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents tpGeneral As System.Windows.Forms.TabPage
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents chkExpandGS As System.Windows.Forms.CheckBox
    Friend WithEvents chkExpandST As System.Windows.Forms.CheckBox
    Friend WithEvents chkExpandISA As System.Windows.Forms.CheckBox
    Friend WithEvents cmdFontDefault As System.Windows.Forms.Button
    Friend WithEvents cmdColorDefault As System.Windows.Forms.Button
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents txtFileExt As System.Windows.Forms.TextBox
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.tc = New System.Windows.Forms.TabControl
        Me.tpGeneral = New System.Windows.Forms.TabPage
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.txtFileExt = New System.Windows.Forms.TextBox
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
        Me.GroupBox1.SuspendLayout()
        Me.tpFont.SuspendLayout()
        Me.tpColor.SuspendLayout()
        CType(Me.picSmaBack, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picSmaColor, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picDocBack, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picDocColor, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'tc
        '
        Me.tc.AccessibleRole = System.Windows.Forms.AccessibleRole.TitleBar
        Me.tc.Controls.Add(Me.tpGeneral)
        Me.tc.Controls.Add(Me.tpFont)
        Me.tc.Controls.Add(Me.tpColor)
        Me.tc.Location = New System.Drawing.Point(7, 8)
        Me.tc.Name = "tc"
        Me.tc.SelectedIndex = 0
        Me.tc.Size = New System.Drawing.Size(380, 257)
        Me.tc.TabIndex = 12
        '
        'tpGeneral
        '
        Me.tpGeneral.Controls.Add(Me.GroupBox3)
        Me.tpGeneral.Controls.Add(Me.GroupBox1)
        Me.tpGeneral.Location = New System.Drawing.Point(4, 22)
        Me.tpGeneral.Name = "tpGeneral"
        Me.tpGeneral.Size = New System.Drawing.Size(372, 231)
        Me.tpGeneral.TabIndex = 2
        Me.tpGeneral.Text = "General"
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.Label7)
        Me.GroupBox3.Controls.Add(Me.txtFileExt)
        Me.GroupBox3.Location = New System.Drawing.Point(34, 14)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(282, 61)
        Me.GroupBox3.TabIndex = 3
        Me.GroupBox3.TabStop = False
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(15, 23)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(127, 13)
        Me.Label7.TabIndex = 1
        Me.Label7.Text = " Document File Extension"
        '
        'txtFileExt
        '
        Me.txtFileExt.Location = New System.Drawing.Point(184, 20)
        Me.txtFileExt.Name = "txtFileExt"
        Me.txtFileExt.Size = New System.Drawing.Size(77, 20)
        Me.txtFileExt.TabIndex = 0
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.chkExpandISA)
        Me.GroupBox1.Controls.Add(Me.chkExpandGS)
        Me.GroupBox1.Controls.Add(Me.chkExpandST)
        Me.GroupBox1.Location = New System.Drawing.Point(34, 92)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(282, 126)
        Me.GroupBox1.TabIndex = 1
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = " When open Document "
        '
        'chkExpandISA
        '
        Me.chkExpandISA.Location = New System.Drawing.Point(16, 17)
        Me.chkExpandISA.Name = "chkExpandISA"
        Me.chkExpandISA.Size = New System.Drawing.Size(113, 31)
        Me.chkExpandISA.TabIndex = 4
        Me.chkExpandISA.Text = "Expand ISA / IEA"
        '
        'chkExpandGS
        '
        Me.chkExpandGS.Location = New System.Drawing.Point(16, 49)
        Me.chkExpandGS.Name = "chkExpandGS"
        Me.chkExpandGS.Size = New System.Drawing.Size(113, 30)
        Me.chkExpandGS.TabIndex = 3
        Me.chkExpandGS.Text = "Expand GS / GE"
        '
        'chkExpandST
        '
        Me.chkExpandST.Location = New System.Drawing.Point(16, 80)
        Me.chkExpandST.Name = "chkExpandST"
        Me.chkExpandST.Size = New System.Drawing.Size(113, 30)
        Me.chkExpandST.TabIndex = 2
        Me.chkExpandST.Text = "Expand ST /SE"
        '
        'tpFont
        '
        Me.tpFont.Controls.Add(Me.cmdFontDefault)
        Me.tpFont.Controls.Add(Me.cmdSmaFont)
        Me.tpFont.Controls.Add(Me.txtSmaFont)
        Me.tpFont.Controls.Add(Me.Label6)
        Me.tpFont.Controls.Add(Me.cmdDocFont)
        Me.tpFont.Controls.Add(Me.txtDocFont)
        Me.tpFont.Controls.Add(Me.Label5)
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
        Me.txtDocFont.Text = "Northwind Ltd"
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
        Me.tpColor.Controls.Add(Me.cmdColorDefault)
        Me.tpColor.Controls.Add(Me.cmdSmaBack)
        Me.tpColor.Controls.Add(Me.picSmaBack)
        Me.tpColor.Controls.Add(Me.Label4)
        Me.tpColor.Controls.Add(Me.cmdSmaColor)
        Me.tpColor.Controls.Add(Me.picSmaColor)
        Me.tpColor.Controls.Add(Me.Label3)
        Me.tpColor.Controls.Add(Me.cmdDocBack)
        Me.tpColor.Controls.Add(Me.picDocBack)
        Me.tpColor.Controls.Add(Me.Label2)
        Me.tpColor.Controls.Add(Me.cmdDocColor)
        Me.tpColor.Controls.Add(Me.picDocColor)
        Me.tpColor.Controls.Add(Me.Label1)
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
        Me.Controls.Add(Me.cmdApply)
        Me.Controls.Add(Me.cmdOk)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.tc)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmOptions"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "EDI Document Viewer Options"
        Me.tc.ResumeLayout(False)
        Me.tpGeneral.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.tpFont.ResumeLayout(False)
        Me.tpFont.PerformLayout()
        Me.tpColor.ResumeLayout(False)
        CType(Me.picSmaBack, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picSmaColor, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picDocBack, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picDocColor, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class
End Namespace
