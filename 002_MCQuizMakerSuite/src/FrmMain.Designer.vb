<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmMain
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
        Me.BtnSounds = New System.Windows.Forms.Button
        Me.BtnLanguages = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'BtnSounds
        '
        Me.BtnSounds.Location = New System.Drawing.Point(12, 12)
        Me.BtnSounds.Name = "BtnSounds"
        Me.BtnSounds.Size = New System.Drawing.Size(200, 30)
        Me.BtnSounds.TabIndex = 0
        Me.BtnSounds.Text = "Sounds"
        Me.BtnSounds.UseVisualStyleBackColor = True
        '
        'BtnLanguages
        '
        Me.BtnLanguages.Location = New System.Drawing.Point(12, 48)
        Me.BtnLanguages.Name = "BtnLanguages"
        Me.BtnLanguages.Size = New System.Drawing.Size(200, 30)
        Me.BtnLanguages.TabIndex = 1
        Me.BtnLanguages.Text = "Language Options"
        Me.BtnLanguages.UseVisualStyleBackColor = True
        '
        'FrmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(224, 90)
        Me.Controls.Add(Me.BtnSounds)
        Me.Controls.Add(Me.BtnLanguages)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.Name = "FrmMain"
        Me.Text = "Multiple Choice"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents BtnSounds As System.Windows.Forms.Button
    Friend WithEvents BtnLanguages As System.Windows.Forms.Button
End Class
