<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MiniMeterConfiguration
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MiniMeterConfiguration))
        Me.L_from = New System.Windows.Forms.Label()
        Me.L_info = New System.Windows.Forms.Label()
        Me.GB_zon = New System.Windows.Forms.GroupBox()
        Me.B_delete = New System.Windows.Forms.Button()
        Me.B_new = New System.Windows.Forms.Button()
        Me.Tree_zon = New System.Windows.Forms.TreeView()
        Me.Img_List = New System.Windows.Forms.ImageList(Me.components)
        Me.GB_para = New System.Windows.Forms.GroupBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.P_4 = New System.Windows.Forms.ComboBox()
        Me.P_2 = New System.Windows.Forms.ComboBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.P_5 = New System.Windows.Forms.TextBox()
        Me.P_3 = New System.Windows.Forms.TextBox()
        Me.B_save = New System.Windows.Forms.Button()
        Me.P_1 = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.P_0 = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.C_lang = New System.Windows.Forms.ComboBox()
        Me.GB_zon.SuspendLayout()
        Me.GB_para.SuspendLayout()
        Me.SuspendLayout()
        '
        'L_from
        '
        Me.L_from.BackColor = System.Drawing.Color.Transparent
        Me.L_from.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_from.Location = New System.Drawing.Point(12, 9)
        Me.L_from.Name = "L_from"
        Me.L_from.Size = New System.Drawing.Size(326, 18)
        Me.L_from.TabIndex = 2
        Me.L_from.Text = "Configuration for MiniMeter"
        Me.L_from.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'L_info
        '
        Me.L_info.BackColor = System.Drawing.Color.Transparent
        Me.L_info.Font = New System.Drawing.Font("Arial", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.L_info.Location = New System.Drawing.Point(344, 9)
        Me.L_info.Name = "L_info"
        Me.L_info.Size = New System.Drawing.Size(186, 31)
        Me.L_info.TabIndex = 3
        Me.L_info.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'GB_zon
        '
        Me.GB_zon.BackColor = System.Drawing.Color.Transparent
        Me.GB_zon.Controls.Add(Me.B_delete)
        Me.GB_zon.Controls.Add(Me.B_new)
        Me.GB_zon.Controls.Add(Me.Tree_zon)
        Me.GB_zon.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GB_zon.ForeColor = System.Drawing.Color.SteelBlue
        Me.GB_zon.Location = New System.Drawing.Point(12, 54)
        Me.GB_zon.Name = "GB_zon"
        Me.GB_zon.Size = New System.Drawing.Size(250, 302)
        Me.GB_zon.TabIndex = 4
        Me.GB_zon.TabStop = False
        Me.GB_zon.Text = "Energy meters"
        '
        'B_delete
        '
        Me.B_delete.BackColor = System.Drawing.Color.WhiteSmoke
        Me.B_delete.ForeColor = System.Drawing.Color.Firebrick
        Me.B_delete.Location = New System.Drawing.Point(169, 273)
        Me.B_delete.Name = "B_delete"
        Me.B_delete.Size = New System.Drawing.Size(75, 23)
        Me.B_delete.TabIndex = 2
        Me.B_delete.Text = "Delete"
        Me.B_delete.UseVisualStyleBackColor = False
        '
        'B_new
        '
        Me.B_new.BackColor = System.Drawing.Color.WhiteSmoke
        Me.B_new.Location = New System.Drawing.Point(6, 273)
        Me.B_new.Name = "B_new"
        Me.B_new.Size = New System.Drawing.Size(75, 23)
        Me.B_new.TabIndex = 1
        Me.B_new.Text = "New meter"
        Me.B_new.UseVisualStyleBackColor = False
        '
        'Tree_zon
        '
        Me.Tree_zon.ForeColor = System.Drawing.Color.SteelBlue
        Me.Tree_zon.ImageIndex = 0
        Me.Tree_zon.ImageList = Me.Img_List
        Me.Tree_zon.Indent = 36
        Me.Tree_zon.Location = New System.Drawing.Point(6, 19)
        Me.Tree_zon.Name = "Tree_zon"
        Me.Tree_zon.SelectedImageIndex = 1
        Me.Tree_zon.Size = New System.Drawing.Size(238, 248)
        Me.Tree_zon.TabIndex = 0
        '
        'Img_List
        '
        Me.Img_List.ImageStream = CType(resources.GetObject("Img_List.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.Img_List.TransparentColor = System.Drawing.Color.Transparent
        Me.Img_List.Images.SetKeyName(0, "MiniMeter_conOff.png")
        Me.Img_List.Images.SetKeyName(1, "MiniMeter_conOn.png")
        '
        'GB_para
        '
        Me.GB_para.BackColor = System.Drawing.Color.Transparent
        Me.GB_para.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.GB_para.Controls.Add(Me.Label6)
        Me.GB_para.Controls.Add(Me.Label4)
        Me.GB_para.Controls.Add(Me.P_4)
        Me.GB_para.Controls.Add(Me.P_2)
        Me.GB_para.Controls.Add(Me.Label8)
        Me.GB_para.Controls.Add(Me.Label7)
        Me.GB_para.Controls.Add(Me.Label5)
        Me.GB_para.Controls.Add(Me.P_5)
        Me.GB_para.Controls.Add(Me.P_3)
        Me.GB_para.Controls.Add(Me.B_save)
        Me.GB_para.Controls.Add(Me.P_1)
        Me.GB_para.Controls.Add(Me.Label3)
        Me.GB_para.Controls.Add(Me.P_0)
        Me.GB_para.Controls.Add(Me.Label2)
        Me.GB_para.Enabled = False
        Me.GB_para.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GB_para.ForeColor = System.Drawing.Color.SteelBlue
        Me.GB_para.Location = New System.Drawing.Point(268, 54)
        Me.GB_para.Name = "GB_para"
        Me.GB_para.Size = New System.Drawing.Size(264, 302)
        Me.GB_para.TabIndex = 5
        Me.GB_para.TabStop = False
        Me.GB_para.Text = "Settings"
        '
        'Label6
        '
        Me.Label6.BackColor = System.Drawing.Color.Transparent
        Me.Label6.Location = New System.Drawing.Point(7, 145)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(115, 20)
        Me.Label6.TabIndex = 13
        Me.Label6.Text = "Power DPT"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.Color.Transparent
        Me.Label4.Location = New System.Drawing.Point(7, 95)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(115, 20)
        Me.Label4.TabIndex = 12
        Me.Label4.Text = "Energy DPT"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'P_4
        '
        Me.P_4.FormattingEnabled = True
        Me.P_4.Location = New System.Drawing.Point(130, 145)
        Me.P_4.Name = "P_4"
        Me.P_4.Size = New System.Drawing.Size(121, 22)
        Me.P_4.TabIndex = 5
        '
        'P_2
        '
        Me.P_2.FormattingEnabled = True
        Me.P_2.Location = New System.Drawing.Point(130, 95)
        Me.P_2.Name = "P_2"
        Me.P_2.Size = New System.Drawing.Size(121, 22)
        Me.P_2.TabIndex = 3
        '
        'Label8
        '
        Me.Label8.BackColor = System.Drawing.Color.Transparent
        Me.Label8.Location = New System.Drawing.Point(7, 50)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(115, 20)
        Me.Label8.TabIndex = 9
        Me.Label8.Text = "Addresses:"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label7
        '
        Me.Label7.BackColor = System.Drawing.Color.Transparent
        Me.Label7.Location = New System.Drawing.Point(7, 170)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(115, 20)
        Me.Label7.TabIndex = 8
        Me.Label7.Text = "Fault (1 bit)"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.Color.Transparent
        Me.Label5.Location = New System.Drawing.Point(7, 120)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(115, 20)
        Me.Label5.TabIndex = 7
        Me.Label5.Text = "Power"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'P_5
        '
        Me.P_5.BackColor = System.Drawing.SystemColors.Window
        Me.P_5.Location = New System.Drawing.Point(130, 170)
        Me.P_5.Name = "P_5"
        Me.P_5.Size = New System.Drawing.Size(120, 20)
        Me.P_5.TabIndex = 6
        '
        'P_3
        '
        Me.P_3.BackColor = System.Drawing.SystemColors.Window
        Me.P_3.Location = New System.Drawing.Point(130, 120)
        Me.P_3.Name = "P_3"
        Me.P_3.Size = New System.Drawing.Size(120, 20)
        Me.P_3.TabIndex = 4
        '
        'B_save
        '
        Me.B_save.BackColor = System.Drawing.Color.WhiteSmoke
        Me.B_save.Location = New System.Drawing.Point(130, 240)
        Me.B_save.Name = "B_save"
        Me.B_save.Size = New System.Drawing.Size(75, 23)
        Me.B_save.TabIndex = 7
        Me.B_save.Text = "Save"
        Me.B_save.UseVisualStyleBackColor = False
        '
        'P_1
        '
        Me.P_1.BackColor = System.Drawing.SystemColors.Window
        Me.P_1.Location = New System.Drawing.Point(130, 70)
        Me.P_1.Name = "P_1"
        Me.P_1.Size = New System.Drawing.Size(120, 20)
        Me.P_1.TabIndex = 2
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.Location = New System.Drawing.Point(7, 70)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(115, 20)
        Me.Label3.TabIndex = 3
        Me.Label3.Text = "Energy"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'P_0
        '
        Me.P_0.BackColor = System.Drawing.SystemColors.Window
        Me.P_0.Location = New System.Drawing.Point(130, 20)
        Me.P_0.Name = "P_0"
        Me.P_0.Size = New System.Drawing.Size(120, 20)
        Me.P_0.TabIndex = 1
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Location = New System.Drawing.Point(7, 20)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(80, 20)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "Name"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(12, 28)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(358, 18)
        Me.Label1.TabIndex = 6
        Me.Label1.Text = "Here you can define KNX energy meters"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'C_lang
        '
        Me.C_lang.FormattingEnabled = True
        Me.C_lang.Items.AddRange(New Object() {"English", "Svenska", "Deutch"})
        Me.C_lang.Location = New System.Drawing.Point(398, 25)
        Me.C_lang.Name = "C_lang"
        Me.C_lang.Size = New System.Drawing.Size(121, 21)
        Me.C_lang.TabIndex = 1
        '
        'MiniMeterConfiguration
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.WhiteSmoke
        Me.ClientSize = New System.Drawing.Size(544, 368)
        Me.Controls.Add(Me.C_lang)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.GB_para)
        Me.Controls.Add(Me.GB_zon)
        Me.Controls.Add(Me.L_info)
        Me.Controls.Add(Me.L_from)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "MiniMeterConfiguration"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.Text = "MiniMeter Configuration"
        Me.GB_zon.ResumeLayout(False)
        Me.GB_para.ResumeLayout(False)
        Me.GB_para.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents L_from As System.Windows.Forms.Label
    Friend WithEvents L_info As System.Windows.Forms.Label
    Friend WithEvents GB_zon As System.Windows.Forms.GroupBox
    Friend WithEvents GB_para As System.Windows.Forms.GroupBox
    Friend WithEvents Tree_zon As System.Windows.Forms.TreeView
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents P_0 As System.Windows.Forms.TextBox
    Friend WithEvents P_1 As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents B_delete As System.Windows.Forms.Button
    Friend WithEvents B_new As System.Windows.Forms.Button
    Friend WithEvents B_save As System.Windows.Forms.Button
    Friend WithEvents Img_List As System.Windows.Forms.ImageList
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents C_lang As System.Windows.Forms.ComboBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents P_5 As System.Windows.Forms.TextBox
    Friend WithEvents P_3 As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents P_4 As System.Windows.Forms.ComboBox
    Friend WithEvents P_2 As System.Windows.Forms.ComboBox

End Class
