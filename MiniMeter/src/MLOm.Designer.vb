<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MLOm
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
        Me.L_name = New System.Windows.Forms.Label
        Me.L_version = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'L_name
        '
        Me.L_name.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_name.Location = New System.Drawing.Point(12, 15)
        Me.L_name.Name = "L_name"
        Me.L_name.Size = New System.Drawing.Size(200, 20)
        Me.L_name.TabIndex = 0
        Me.L_name.Text = "MiniMeter"
        '
        'L_version
        '
        Me.L_version.Location = New System.Drawing.Point(12, 40)
        Me.L_version.Name = "L_version"
        Me.L_version.Size = New System.Drawing.Size(200, 20)
        Me.L_version.TabIndex = 1
        '
        'MLOm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(224, 72)
        Me.Controls.Add(Me.L_name)
        Me.Controls.Add(Me.L_version)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "MLOm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "MiniMeter"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents L_name As System.Windows.Forms.Label
    Friend WithEvents L_version As System.Windows.Forms.Label

End Class
