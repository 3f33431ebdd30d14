<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmReg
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

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        lblSerial = New System.Windows.Forms.Label
        txtSerial = New System.Windows.Forms.TextBox
        lblCode = New System.Windows.Forms.Label
        txtCode = New System.Windows.Forms.TextBox
        btnRegister = New System.Windows.Forms.Button
        btnCancel = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'lblSerial
        '
        Me.lblSerial.Location = New System.Drawing.Point(8, 8)
        Me.lblSerial.Size = New System.Drawing.Size(224, 20)
        Me.lblSerial.Text = "Serial number"
        '
        'txtSerial
        '
        Me.txtSerial.Location = New System.Drawing.Point(8, 30)
        Me.txtSerial.ReadOnly = True
        Me.txtSerial.Size = New System.Drawing.Size(224, 21)
        Me.txtSerial.TabStop = False
        '
        'lblCode
        '
        Me.lblCode.Location = New System.Drawing.Point(8, 60)
        Me.lblCode.Size = New System.Drawing.Size(224, 20)
        Me.lblCode.Text = "Registration code"
        '
        'txtCode
        '
        Me.txtCode.Location = New System.Drawing.Point(8, 82)
        Me.txtCode.Size = New System.Drawing.Size(224, 21)
        Me.txtCode.TabIndex = 0
        '
        'btnRegister
        '
        Me.btnRegister.Location = New System.Drawing.Point(8, 120)
        Me.btnRegister.Size = New System.Drawing.Size(100, 24)
        Me.btnRegister.TabIndex = 1
        Me.btnRegister.Text = "Register"
        '
        'btnCancel
        '
        Me.btnCancel.Location = New System.Drawing.Point(132, 120)
        Me.btnCancel.Size = New System.Drawing.Size(100, 24)
        Me.btnCancel.TabIndex = 2
        Me.btnCancel.Text = "Cancel"
        '
        'frmReg
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.ClientSize = New System.Drawing.Size(240, 160)
        Me.Controls.Add(Me.lblSerial)
        Me.Controls.Add(Me.txtSerial)
        Me.Controls.Add(Me.lblCode)
        Me.Controls.Add(Me.txtCode)
        Me.Controls.Add(Me.btnRegister)
        Me.Controls.Add(Me.btnCancel)
        Me.Name = "frmReg"
        Me.Text = "Register"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblSerial As System.Windows.Forms.Label
    Friend WithEvents txtSerial As System.Windows.Forms.TextBox
    Friend WithEvents lblCode As System.Windows.Forms.Label
    Friend WithEvents txtCode As System.Windows.Forms.TextBox
    Friend WithEvents btnRegister As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button

End Class
