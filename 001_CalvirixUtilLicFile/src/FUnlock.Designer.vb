<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FUnlock
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lblTrial = New System.Windows.Forms.Label
        Me.cmdUnlock = New System.Windows.Forms.Button
        Me.cmdTrial = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'lblTrial
        '
        Me.lblTrial.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTrial.ForeColor = System.Drawing.Color.Blue
        Me.lblTrial.Location = New System.Drawing.Point(21, 37)
        Me.lblTrial.Name = "lblTrial"
        Me.lblTrial.Size = New System.Drawing.Size(248, 45)
        Me.lblTrial.TabIndex = 8
        Me.lblTrial.Text = "Unlock Evaluation Software"
        Me.lblTrial.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cmdUnlock
        '
        Me.cmdUnlock.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdUnlock.Location = New System.Drawing.Point(24, 189)
        Me.cmdUnlock.Name = "cmdUnlock"
        Me.cmdUnlock.Size = New System.Drawing.Size(248, 40)
        Me.cmdUnlock.TabIndex = 7
        Me.cmdUnlock.Text = "Unlock Program"
        '
        'cmdTrial
        '
        Me.cmdTrial.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdTrial.Location = New System.Drawing.Point(24, 111)
        Me.cmdTrial.Name = "cmdTrial"
        Me.cmdTrial.Size = New System.Drawing.Size(248, 40)
        Me.cmdTrial.TabIndex = 6
        Me.cmdTrial.Text = "Continue Trial"
        '
        'FUnlock
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(292, 266)
        Me.ControlBox = False
        Me.Controls.Add(Me.lblTrial)
        Me.Controls.Add(Me.cmdUnlock)
        Me.Controls.Add(Me.cmdTrial)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "FUnlock"
        Me.Text = "Unlock Evaluation Product"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblTrial As System.Windows.Forms.Label
    Friend WithEvents cmdUnlock As System.Windows.Forms.Button
    Friend WithEvents cmdTrial As System.Windows.Forms.Button
End Class
