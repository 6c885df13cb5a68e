<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MiniMeter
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MiniMeter))
        Me.T_progName = New System.Windows.Forms.Label
        Me.T_titel = New System.Windows.Forms.Label
        Me.T_status = New System.Windows.Forms.Label
        Me.B_close = New System.Windows.Forms.Button
        Me.B_mini = New System.Windows.Forms.Button
        Me.TopPane = New System.Windows.Forms.Panel
        Me.B_om = New System.Windows.Forms.PictureBox
        Me.T_log = New System.Windows.Forms.RichTextBox
        Me.B_setting = New System.Windows.Forms.PictureBox
        Me.L_antal = New System.Windows.Forms.Label
        Me.C_meter = New System.Windows.Forms.ComboBox
        Me.L_statusText = New System.Windows.Forms.Label
        Me.L_status = New System.Windows.Forms.Label
        Me.L_energyText = New System.Windows.Forms.Label
        Me.L_energyTag = New System.Windows.Forms.Label
        Me.L_energy = New System.Windows.Forms.Label
        Me.L_powerText = New System.Windows.Forms.Label
        Me.L_powerTag = New System.Windows.Forms.Label
        Me.L_power = New System.Windows.Forms.Label
        Me.L_historyText = New System.Windows.Forms.Label
        Me.L_max = New System.Windows.Forms.Label
        Me.L_maxText = New System.Windows.Forms.Label
        Me.L_mid = New System.Windows.Forms.Label
        Me.L_midText = New System.Windows.Forms.Label
        Me.L_min = New System.Windows.Forms.Label
        Me.L_minText = New System.Windows.Forms.Label
        Me.TopPane.SuspendLayout()
        CType(Me.B_om, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.B_setting, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'T_progName
        '
        Me.T_progName.AutoSize = True
        Me.T_progName.BackColor = System.Drawing.Color.Transparent
        Me.T_progName.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_progName.ForeColor = System.Drawing.Color.LightGray
        Me.T_progName.Location = New System.Drawing.Point(11, 2)
        Me.T_progName.Name = "T_progName"
        Me.T_progName.Size = New System.Drawing.Size(108, 15)
        Me.T_progName.TabIndex = 0
        Me.T_progName.Text = "MiniMeter för KNX"
        '
        'T_titel
        '
        Me.T_titel.AutoSize = True
        Me.T_titel.BackColor = System.Drawing.Color.Transparent
        Me.T_titel.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_titel.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.T_titel.Location = New System.Drawing.Point(12, 55)
        Me.T_titel.Name = "T_titel"
        Me.T_titel.Size = New System.Drawing.Size(14, 17)
        Me.T_titel.TabIndex = 1
        Me.T_titel.Text = "-"
        '
        'T_status
        '
        Me.T_status.AutoSize = True
        Me.T_status.BackColor = System.Drawing.Color.Transparent
        Me.T_status.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_status.ForeColor = System.Drawing.Color.LightGray
        Me.T_status.Location = New System.Drawing.Point(12, 301)
        Me.T_status.Name = "T_status"
        Me.T_status.Size = New System.Drawing.Size(51, 13)
        Me.T_status.TabIndex = 2
        Me.T_status.Text = "Statusfält"
        '
        'B_close
        '
        Me.B_close.BackColor = System.Drawing.Color.Transparent
        Me.B_close.FlatAppearance.BorderSize = 0
        Me.B_close.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.B_close.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.B_close.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.B_close.ForeColor = System.Drawing.SystemColors.ControlText
        Me.B_close.Image = CType(resources.GetObject("B_close.Image"), System.Drawing.Image)
        Me.B_close.Location = New System.Drawing.Point(268, 0)
        Me.B_close.Margin = New System.Windows.Forms.Padding(0)
        Me.B_close.Name = "B_close"
        Me.B_close.Size = New System.Drawing.Size(42, 17)
        Me.B_close.TabIndex = 4
        Me.B_close.UseVisualStyleBackColor = False
        '
        'B_mini
        '
        Me.B_mini.BackColor = System.Drawing.Color.Transparent
        Me.B_mini.FlatAppearance.BorderSize = 0
        Me.B_mini.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.B_mini.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.B_mini.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.B_mini.ForeColor = System.Drawing.SystemColors.ControlText
        Me.B_mini.Image = CType(resources.GetObject("B_mini.Image"), System.Drawing.Image)
        Me.B_mini.Location = New System.Drawing.Point(242, 0)
        Me.B_mini.Margin = New System.Windows.Forms.Padding(0)
        Me.B_mini.Name = "B_mini"
        Me.B_mini.Size = New System.Drawing.Size(26, 17)
        Me.B_mini.TabIndex = 5
        Me.B_mini.UseVisualStyleBackColor = False
        '
        'TopPane
        '
        Me.TopPane.BackColor = System.Drawing.Color.Transparent
        Me.TopPane.Controls.Add(Me.T_progName)
        Me.TopPane.Location = New System.Drawing.Point(1, 1)
        Me.TopPane.Name = "TopPane"
        Me.TopPane.Size = New System.Drawing.Size(318, 52)
        Me.TopPane.TabIndex = 6
        '
        'B_om
        '
        Me.B_om.BackColor = System.Drawing.Color.Transparent
        Me.B_om.Image = Global.MiniMeter.My.Resources.Resources.About
        Me.B_om.Location = New System.Drawing.Point(289, 300)
        Me.B_om.Name = "B_om"
        Me.B_om.Size = New System.Drawing.Size(16, 16)
        Me.B_om.TabIndex = 7
        Me.B_om.TabStop = False
        '
        'T_log
        '
        Me.T_log.BackColor = System.Drawing.Color.DimGray
        Me.T_log.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.T_log.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.T_log.ForeColor = System.Drawing.Color.LightGray
        Me.T_log.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.T_log.Location = New System.Drawing.Point(1, 205)
        Me.T_log.Name = "T_log"
        Me.T_log.ScrollBars = System.Windows.Forms.RichTextBoxScrollBars.Vertical
        Me.T_log.Size = New System.Drawing.Size(188, 90)
        Me.T_log.TabIndex = 17
        Me.T_log.TabStop = False
        Me.T_log.Text = ""
        Me.T_log.Visible = False
        '
        'B_setting
        '
        Me.B_setting.BackColor = System.Drawing.Color.Transparent
        Me.B_setting.Image = Global.MiniMeter.My.Resources.Resources.Setting
        Me.B_setting.Location = New System.Drawing.Point(265, 300)
        Me.B_setting.Name = "B_setting"
        Me.B_setting.Size = New System.Drawing.Size(16, 16)
        Me.B_setting.TabIndex = 18
        Me.B_setting.TabStop = False
        '
        'L_antal
        '
        Me.L_antal.AutoSize = True
        Me.L_antal.BackColor = System.Drawing.Color.Transparent
        Me.L_antal.ForeColor = System.Drawing.Color.Black
        Me.L_antal.Location = New System.Drawing.Point(233, 108)
        Me.L_antal.Name = "L_antal"
        Me.L_antal.Size = New System.Drawing.Size(77, 13)
        Me.L_antal.TabIndex = 20
        Me.L_antal.Text = "2 energimätare"
        Me.L_antal.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'C_meter
        '
        Me.C_meter.BackColor = System.Drawing.Color.WhiteSmoke
        Me.C_meter.Location = New System.Drawing.Point(159, 84)
        Me.C_meter.Name = "C_meter"
        Me.C_meter.Size = New System.Drawing.Size(151, 21)
        Me.C_meter.TabIndex = 21
        '
        'L_statusText
        '
        Me.L_statusText.BackColor = System.Drawing.Color.Transparent
        Me.L_statusText.Location = New System.Drawing.Point(53, 118)
        Me.L_statusText.Name = "L_statusText"
        Me.L_statusText.Size = New System.Drawing.Size(150, 16)
        Me.L_statusText.TabIndex = 22
        Me.L_statusText.Text = "Mätare i drift"
        Me.L_statusText.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'L_status
        '
        Me.L_status.BackColor = System.Drawing.Color.Transparent
        Me.L_status.Image = Global.MiniMeter.My.Resources.Resources.Drift
        Me.L_status.Location = New System.Drawing.Point(37, 120)
        Me.L_status.Margin = New System.Windows.Forms.Padding(0)
        Me.L_status.Name = "L_status"
        Me.L_status.Size = New System.Drawing.Size(12, 12)
        Me.L_status.TabIndex = 33
        Me.L_status.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'L_energyText
        '
        Me.L_energyText.BackColor = System.Drawing.Color.Transparent
        Me.L_energyText.Location = New System.Drawing.Point(36, 141)
        Me.L_energyText.Name = "L_energyText"
        Me.L_energyText.Size = New System.Drawing.Size(150, 16)
        Me.L_energyText.TabIndex = 34
        Me.L_energyText.Text = "Mätarställning"
        Me.L_energyText.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'L_energyTag
        '
        Me.L_energyTag.BackColor = System.Drawing.Color.Transparent
        Me.L_energyTag.ForeColor = System.Drawing.Color.Black
        Me.L_energyTag.Location = New System.Drawing.Point(142, 160)
        Me.L_energyTag.Name = "L_energyTag"
        Me.L_energyTag.Size = New System.Drawing.Size(142, 16)
        Me.L_energyTag.TabIndex = 36
        Me.L_energyTag.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'L_energy
        '
        Me.L_energy.BackColor = System.Drawing.Color.Transparent
        Me.L_energy.ForeColor = System.Drawing.Color.Black
        Me.L_energy.Location = New System.Drawing.Point(36, 160)
        Me.L_energy.Name = "L_energy"
        Me.L_energy.Size = New System.Drawing.Size(100, 16)
        Me.L_energy.TabIndex = 35
        Me.L_energy.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'L_powerText
        '
        Me.L_powerText.BackColor = System.Drawing.Color.Transparent
        Me.L_powerText.Location = New System.Drawing.Point(36, 186)
        Me.L_powerText.Name = "L_powerText"
        Me.L_powerText.Size = New System.Drawing.Size(150, 16)
        Me.L_powerText.TabIndex = 37
        Me.L_powerText.Text = "Momentan effekt"
        Me.L_powerText.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'L_powerTag
        '
        Me.L_powerTag.BackColor = System.Drawing.Color.Transparent
        Me.L_powerTag.ForeColor = System.Drawing.Color.Black
        Me.L_powerTag.Location = New System.Drawing.Point(142, 205)
        Me.L_powerTag.Name = "L_powerTag"
        Me.L_powerTag.Size = New System.Drawing.Size(142, 16)
        Me.L_powerTag.TabIndex = 39
        Me.L_powerTag.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'L_power
        '
        Me.L_power.BackColor = System.Drawing.Color.Transparent
        Me.L_power.ForeColor = System.Drawing.Color.Black
        Me.L_power.Location = New System.Drawing.Point(36, 205)
        Me.L_power.Name = "L_power"
        Me.L_power.Size = New System.Drawing.Size(80, 16)
        Me.L_power.TabIndex = 38
        Me.L_power.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'L_historyText
        '
        Me.L_historyText.BackColor = System.Drawing.Color.Transparent
        Me.L_historyText.Location = New System.Drawing.Point(36, 231)
        Me.L_historyText.Name = "L_historyText"
        Me.L_historyText.Size = New System.Drawing.Size(245, 16)
        Me.L_historyText.TabIndex = 40
        Me.L_historyText.Text = "Historik"
        Me.L_historyText.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'L_max
        '
        Me.L_max.BackColor = System.Drawing.Color.Transparent
        Me.L_max.ForeColor = System.Drawing.Color.Firebrick
        Me.L_max.Location = New System.Drawing.Point(204, 260)
        Me.L_max.Name = "L_max"
        Me.L_max.Size = New System.Drawing.Size(80, 16)
        Me.L_max.TabIndex = 46
        Me.L_max.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'L_maxText
        '
        Me.L_maxText.BackColor = System.Drawing.Color.Transparent
        Me.L_maxText.Location = New System.Drawing.Point(204, 247)
        Me.L_maxText.Name = "L_maxText"
        Me.L_maxText.Size = New System.Drawing.Size(80, 13)
        Me.L_maxText.TabIndex = 45
        Me.L_maxText.Text = "Max"
        Me.L_maxText.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'L_mid
        '
        Me.L_mid.BackColor = System.Drawing.Color.Transparent
        Me.L_mid.ForeColor = System.Drawing.Color.DodgerBlue
        Me.L_mid.Location = New System.Drawing.Point(120, 260)
        Me.L_mid.Name = "L_mid"
        Me.L_mid.Size = New System.Drawing.Size(80, 16)
        Me.L_mid.TabIndex = 44
        Me.L_mid.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'L_midText
        '
        Me.L_midText.BackColor = System.Drawing.Color.Transparent
        Me.L_midText.Location = New System.Drawing.Point(120, 247)
        Me.L_midText.Name = "L_midText"
        Me.L_midText.Size = New System.Drawing.Size(80, 13)
        Me.L_midText.TabIndex = 43
        Me.L_midText.Text = "Medel"
        Me.L_midText.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'L_min
        '
        Me.L_min.BackColor = System.Drawing.Color.Transparent
        Me.L_min.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.L_min.Location = New System.Drawing.Point(36, 260)
        Me.L_min.Name = "L_min"
        Me.L_min.Size = New System.Drawing.Size(80, 16)
        Me.L_min.TabIndex = 42
        Me.L_min.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'L_minText
        '
        Me.L_minText.BackColor = System.Drawing.Color.Transparent
        Me.L_minText.Location = New System.Drawing.Point(36, 247)
        Me.L_minText.Name = "L_minText"
        Me.L_minText.Size = New System.Drawing.Size(80, 13)
        Me.L_minText.TabIndex = 41
        Me.L_minText.Text = "Min"
        Me.L_minText.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'MiniMeter
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackgroundImage = Global.MiniMeter.My.Resources.Resources.Bakgrund
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.ClientSize = New System.Drawing.Size(320, 320)
        Me.Controls.Add(Me.T_log)
        Me.Controls.Add(Me.L_max)
        Me.Controls.Add(Me.L_maxText)
        Me.Controls.Add(Me.L_mid)
        Me.Controls.Add(Me.L_midText)
        Me.Controls.Add(Me.L_min)
        Me.Controls.Add(Me.L_minText)
        Me.Controls.Add(Me.L_historyText)
        Me.Controls.Add(Me.L_powerTag)
        Me.Controls.Add(Me.L_power)
        Me.Controls.Add(Me.L_powerText)
        Me.Controls.Add(Me.L_energyTag)
        Me.Controls.Add(Me.L_energy)
        Me.Controls.Add(Me.L_energyText)
        Me.Controls.Add(Me.L_status)
        Me.Controls.Add(Me.L_statusText)
        Me.Controls.Add(Me.C_meter)
        Me.Controls.Add(Me.L_antal)
        Me.Controls.Add(Me.B_setting)
        Me.Controls.Add(Me.B_om)
        Me.Controls.Add(Me.B_mini)
        Me.Controls.Add(Me.B_close)
        Me.Controls.Add(Me.TopPane)
        Me.Controls.Add(Me.T_status)
        Me.Controls.Add(Me.T_titel)
        Me.DoubleBuffered = True
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "MiniMeter"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "MiniMeter"
        Me.TransparencyKey = System.Drawing.Color.Magenta
        Me.TopPane.ResumeLayout(False)
        Me.TopPane.PerformLayout()
        CType(Me.B_om, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.B_setting, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents T_progName As System.Windows.Forms.Label
    Friend WithEvents T_titel As System.Windows.Forms.Label
    Friend WithEvents T_status As System.Windows.Forms.Label
    Friend WithEvents B_close As System.Windows.Forms.Button
    Friend WithEvents B_mini As System.Windows.Forms.Button
    Friend WithEvents TopPane As System.Windows.Forms.Panel
    Friend WithEvents B_om As System.Windows.Forms.PictureBox
    Protected WithEvents T_log As System.Windows.Forms.RichTextBox
    Friend WithEvents B_setting As System.Windows.Forms.PictureBox
    Friend WithEvents L_antal As System.Windows.Forms.Label
    Friend WithEvents C_meter As System.Windows.Forms.ComboBox
    Friend WithEvents L_statusText As System.Windows.Forms.Label
    Friend WithEvents L_status As System.Windows.Forms.Label
    Friend WithEvents L_energyText As System.Windows.Forms.Label
    Friend WithEvents L_energyTag As System.Windows.Forms.Label
    Friend WithEvents L_energy As System.Windows.Forms.Label
    Friend WithEvents L_powerText As System.Windows.Forms.Label
    Friend WithEvents L_powerTag As System.Windows.Forms.Label
    Friend WithEvents L_power As System.Windows.Forms.Label
    Friend WithEvents L_historyText As System.Windows.Forms.Label
    Friend WithEvents L_max As System.Windows.Forms.Label
    Friend WithEvents L_maxText As System.Windows.Forms.Label
    Friend WithEvents L_mid As System.Windows.Forms.Label
    Friend WithEvents L_midText As System.Windows.Forms.Label
    Friend WithEvents L_min As System.Windows.Forms.Label
    Friend WithEvents L_minText As System.Windows.Forms.Label

End Class
