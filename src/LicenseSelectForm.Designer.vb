<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class LicenseSelectForm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.RadioButtonLocal = New System.Windows.Forms.RadioButton()
        Me.RadioButtonFloating = New System.Windows.Forms.RadioButton()
        Me.LabelAddress = New System.Windows.Forms.Label()
        Me.TextBoxAddress = New System.Windows.Forms.TextBox()
        Me.LabelPort = New System.Windows.Forms.Label()
        Me.NumericUpDownPort = New System.Windows.Forms.NumericUpDown()
        Me.ButtonOK = New System.Windows.Forms.Button()
        Me.ButtonCancel = New System.Windows.Forms.Button()
        CType(Me.NumericUpDownPort, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'RadioButtonLocal
        '
        Me.RadioButtonLocal.Checked = True
        Me.RadioButtonLocal.Location = New System.Drawing.Point(12, 12)
        Me.RadioButtonLocal.Name = "RadioButtonLocal"
        Me.RadioButtonLocal.Size = New System.Drawing.Size(330, 20)
        Me.RadioButtonLocal.TabIndex = 0
        Me.RadioButtonLocal.TabStop = True
        Me.RadioButtonLocal.Text = "Install a license key on this computer"
        '
        'RadioButtonFloating
        '
        Me.RadioButtonFloating.Location = New System.Drawing.Point(12, 38)
        Me.RadioButtonFloating.Name = "RadioButtonFloating"
        Me.RadioButtonFloating.Size = New System.Drawing.Size(330, 20)
        Me.RadioButtonFloating.TabIndex = 1
        Me.RadioButtonFloating.Text = "Use a floating license from a License Server"
        '
        'LabelAddress
        '
        Me.LabelAddress.Location = New System.Drawing.Point(30, 68)
        Me.LabelAddress.Name = "LabelAddress"
        Me.LabelAddress.Size = New System.Drawing.Size(90, 20)
        Me.LabelAddress.TabIndex = 2
        Me.LabelAddress.Text = "Server:"
        '
        'TextBoxAddress
        '
        Me.TextBoxAddress.Location = New System.Drawing.Point(120, 65)
        Me.TextBoxAddress.Name = "TextBoxAddress"
        Me.TextBoxAddress.Size = New System.Drawing.Size(220, 20)
        Me.TextBoxAddress.TabIndex = 3
        '
        'LabelPort
        '
        Me.LabelPort.Location = New System.Drawing.Point(30, 96)
        Me.LabelPort.Name = "LabelPort"
        Me.LabelPort.Size = New System.Drawing.Size(90, 20)
        Me.LabelPort.TabIndex = 4
        Me.LabelPort.Text = "Port:"
        '
        'NumericUpDownPort
        '
        Me.NumericUpDownPort.Location = New System.Drawing.Point(120, 93)
        Me.NumericUpDownPort.Maximum = New Decimal(New Integer() {65535, 0, 0, 0})
        Me.NumericUpDownPort.Name = "NumericUpDownPort"
        Me.NumericUpDownPort.Size = New System.Drawing.Size(90, 20)
        Me.NumericUpDownPort.TabIndex = 5
        Me.NumericUpDownPort.Value = New Decimal(New Integer() {8085, 0, 0, 0})
        '
        'ButtonOK
        '
        Me.ButtonOK.Location = New System.Drawing.Point(184, 128)
        Me.ButtonOK.Name = "ButtonOK"
        Me.ButtonOK.Size = New System.Drawing.Size(75, 23)
        Me.ButtonOK.TabIndex = 6
        Me.ButtonOK.Text = "OK"
        Me.ButtonOK.UseVisualStyleBackColor = True
        '
        'ButtonCancel
        '
        Me.ButtonCancel.Location = New System.Drawing.Point(265, 128)
        Me.ButtonCancel.Name = "ButtonCancel"
        Me.ButtonCancel.Size = New System.Drawing.Size(75, 23)
        Me.ButtonCancel.TabIndex = 7
        Me.ButtonCancel.Text = "Cancel"
        Me.ButtonCancel.UseVisualStyleBackColor = True
        '
        'LicenseSelectForm
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(352, 163)
        Me.ControlBox = False
        Me.Controls.Add(Me.RadioButtonLocal)
        Me.Controls.Add(Me.RadioButtonFloating)
        Me.Controls.Add(Me.LabelAddress)
        Me.Controls.Add(Me.TextBoxAddress)
        Me.Controls.Add(Me.LabelPort)
        Me.Controls.Add(Me.NumericUpDownPort)
        Me.Controls.Add(Me.ButtonOK)
        Me.Controls.Add(Me.ButtonCancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.Name = "LicenseSelectForm"
        Me.ShowIcon = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "DORMELIA - Select License Type"
        CType(Me.NumericUpDownPort, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents RadioButtonLocal As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButtonFloating As System.Windows.Forms.RadioButton
    Friend WithEvents LabelAddress As System.Windows.Forms.Label
    Friend WithEvents TextBoxAddress As System.Windows.Forms.TextBox
    Friend WithEvents LabelPort As System.Windows.Forms.Label
    Friend WithEvents NumericUpDownPort As System.Windows.Forms.NumericUpDown
    Friend WithEvents ButtonOK As System.Windows.Forms.Button
    Friend WithEvents ButtonCancel As System.Windows.Forms.Button
End Class
