<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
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
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label_vistadvd = New System.Windows.Forms.Label
        Me.Button_vistadvd = New System.Windows.Forms.Button
        Me.Button_mount = New System.Windows.Forms.Button
        Me.Label_mount = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.Button_hotfix = New System.Windows.Forms.Button
        Me.Label_hotfix = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Button_drivers = New System.Windows.Forms.Button
        Me.Label_drivers = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.CheckBox1 = New System.Windows.Forms.CheckBox
        Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog
        Me.Button_start = New System.Windows.Forms.Button
        Me.CheckBox2 = New System.Windows.Forms.CheckBox
        Me.CheckBox3 = New System.Windows.Forms.CheckBox
        Me.CheckBox4 = New System.Windows.Forms.CheckBox
        Me.CheckBox5 = New System.Windows.Forms.CheckBox
        Me.CheckBox6 = New System.Windows.Forms.CheckBox
        Me.Label_wait = New System.Windows.Forms.Label
        Me.Label_action = New System.Windows.Forms.Label
        Me.ComboBox1 = New System.Windows.Forms.ComboBox
        Me.CheckBox_hideprompt = New System.Windows.Forms.CheckBox
        Me.Button_iso = New System.Windows.Forms.Button
        Me.Label_iso = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.ComboBox2 = New System.Windows.Forms.ComboBox
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = Global.Vista_Tool.My.Resources.Resources.quick_vista
        Me.PictureBox1.Location = New System.Drawing.Point(12, 12)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(166, 36)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox1.TabIndex = 0
        Me.PictureBox1.TabStop = False
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(184, 25)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(125, 23)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Integration Tool"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.SteelBlue
        Me.Label2.ForeColor = System.Drawing.Color.White
        Me.Label2.Location = New System.Drawing.Point(12, 51)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(508, 13)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "From: Alex and Sam - v1.0"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(12, 74)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(508, 20)
        Me.Label3.TabIndex = 3
        Me.Label3.Text = "Location of Vista-DVD on Harddrive (root)"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label_vistadvd
        '
        Me.Label_vistadvd.BackColor = System.Drawing.Color.White
        Me.Label_vistadvd.Location = New System.Drawing.Point(12, 94)
        Me.Label_vistadvd.Name = "Label_vistadvd"
        Me.Label_vistadvd.Size = New System.Drawing.Size(508, 20)
        Me.Label_vistadvd.TabIndex = 4
        Me.Label_vistadvd.Text = "?"
        Me.Label_vistadvd.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Button_vistadvd
        '
        Me.Button_vistadvd.Location = New System.Drawing.Point(12, 117)
        Me.Button_vistadvd.Name = "Button_vistadvd"
        Me.Button_vistadvd.Size = New System.Drawing.Size(75, 23)
        Me.Button_vistadvd.TabIndex = 5
        Me.Button_vistadvd.Text = "Change"
        Me.Button_vistadvd.UseVisualStyleBackColor = True
        '
        'Button_mount
        '
        Me.Button_mount.Location = New System.Drawing.Point(12, 195)
        Me.Button_mount.Name = "Button_mount"
        Me.Button_mount.Size = New System.Drawing.Size(75, 23)
        Me.Button_mount.TabIndex = 8
        Me.Button_mount.Text = "Change"
        Me.Button_mount.UseVisualStyleBackColor = True
        '
        'Label_mount
        '
        Me.Label_mount.BackColor = System.Drawing.Color.White
        Me.Label_mount.Location = New System.Drawing.Point(12, 172)
        Me.Label_mount.Name = "Label_mount"
        Me.Label_mount.Size = New System.Drawing.Size(508, 20)
        Me.Label_mount.TabIndex = 7
        Me.Label_mount.Text = "?"
        Me.Label_mount.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label5
        '
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(12, 152)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(508, 20)
        Me.Label5.TabIndex = 6
        Me.Label5.Text = "Location of Path Mount (empty path)"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Button_hotfix
        '
        Me.Button_hotfix.Location = New System.Drawing.Point(12, 274)
        Me.Button_hotfix.Name = "Button_hotfix"
        Me.Button_hotfix.Size = New System.Drawing.Size(75, 23)
        Me.Button_hotfix.TabIndex = 11
        Me.Button_hotfix.Text = "Change"
        Me.Button_hotfix.UseVisualStyleBackColor = True
        '
        'Label_hotfix
        '
        Me.Label_hotfix.BackColor = System.Drawing.Color.White
        Me.Label_hotfix.Location = New System.Drawing.Point(12, 251)
        Me.Label_hotfix.Name = "Label_hotfix"
        Me.Label_hotfix.Size = New System.Drawing.Size(508, 20)
        Me.Label_hotfix.TabIndex = 10
        Me.Label_hotfix.Text = "?"
        Me.Label_hotfix.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(12, 231)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(508, 20)
        Me.Label4.TabIndex = 9
        Me.Label4.Text = "Location of Path with Hotfix (*.cab *.msu)"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Button_drivers
        '
        Me.Button_drivers.Location = New System.Drawing.Point(12, 354)
        Me.Button_drivers.Name = "Button_drivers"
        Me.Button_drivers.Size = New System.Drawing.Size(75, 23)
        Me.Button_drivers.TabIndex = 14
        Me.Button_drivers.Text = "Change"
        Me.Button_drivers.UseVisualStyleBackColor = True
        '
        'Label_drivers
        '
        Me.Label_drivers.BackColor = System.Drawing.Color.White
        Me.Label_drivers.Location = New System.Drawing.Point(12, 331)
        Me.Label_drivers.Name = "Label_drivers"
        Me.Label_drivers.Size = New System.Drawing.Size(508, 20)
        Me.Label_drivers.TabIndex = 13
        Me.Label_drivers.Text = "?"
        Me.Label_drivers.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label7
        '
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.Location = New System.Drawing.Point(12, 311)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(508, 20)
        Me.Label7.TabIndex = 12
        Me.Label7.Text = "Location of Path with Drivers (root - no xml needed)"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label6
        '
        Me.Label6.BackColor = System.Drawing.Color.SteelBlue
        Me.Label6.ForeColor = System.Drawing.Color.White
        Me.Label6.Location = New System.Drawing.Point(12, 468)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(508, 13)
        Me.Label6.TabIndex = 15
        Me.Label6.Text = "vb.net 2008 beta2"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CheckBox1
        '
        Me.CheckBox1.Location = New System.Drawing.Point(15, 526)
        Me.CheckBox1.Margin = New System.Windows.Forms.Padding(0)
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.Size = New System.Drawing.Size(114, 20)
        Me.CheckBox1.TabIndex = 16
        Me.CheckBox1.Text = "Mount-RW"
        Me.CheckBox1.UseVisualStyleBackColor = True
        '
        'FolderBrowserDialog1
        '
        Me.FolderBrowserDialog1.ShowNewFolderButton = False
        '
        'Button_start
        '
        Me.Button_start.Location = New System.Drawing.Point(12, 655)
        Me.Button_start.Name = "Button_start"
        Me.Button_start.Size = New System.Drawing.Size(75, 23)
        Me.Button_start.TabIndex = 19
        Me.Button_start.Text = "Start"
        Me.Button_start.UseVisualStyleBackColor = True
        '
        'CheckBox2
        '
        Me.CheckBox2.Location = New System.Drawing.Point(15, 546)
        Me.CheckBox2.Margin = New System.Windows.Forms.Padding(0)
        Me.CheckBox2.Name = "CheckBox2"
        Me.CheckBox2.Size = New System.Drawing.Size(114, 20)
        Me.CheckBox2.TabIndex = 20
        Me.CheckBox2.Text = "Integrate Hotfix"
        Me.CheckBox2.UseVisualStyleBackColor = True
        '
        'CheckBox3
        '
        Me.CheckBox3.Location = New System.Drawing.Point(15, 566)
        Me.CheckBox3.Margin = New System.Windows.Forms.Padding(0)
        Me.CheckBox3.Name = "CheckBox3"
        Me.CheckBox3.Size = New System.Drawing.Size(114, 20)
        Me.CheckBox3.TabIndex = 21
        Me.CheckBox3.Text = "Integrate Drivers"
        Me.CheckBox3.UseVisualStyleBackColor = True
        '
        'CheckBox4
        '
        Me.CheckBox4.Location = New System.Drawing.Point(15, 586)
        Me.CheckBox4.Margin = New System.Windows.Forms.Padding(0)
        Me.CheckBox4.Name = "CheckBox4"
        Me.CheckBox4.Size = New System.Drawing.Size(114, 20)
        Me.CheckBox4.TabIndex = 22
        Me.CheckBox4.Text = "Unmount-Commit"
        Me.CheckBox4.UseVisualStyleBackColor = True
        '
        'CheckBox5
        '
        Me.CheckBox5.Location = New System.Drawing.Point(15, 606)
        Me.CheckBox5.Margin = New System.Windows.Forms.Padding(0)
        Me.CheckBox5.Name = "CheckBox5"
        Me.CheckBox5.Size = New System.Drawing.Size(114, 20)
        Me.CheckBox5.TabIndex = 23
        Me.CheckBox5.Text = "Unmount-Dispose"
        Me.CheckBox5.UseVisualStyleBackColor = True
        '
        'CheckBox6
        '
        Me.CheckBox6.Location = New System.Drawing.Point(15, 626)
        Me.CheckBox6.Margin = New System.Windows.Forms.Padding(0)
        Me.CheckBox6.Name = "CheckBox6"
        Me.CheckBox6.Size = New System.Drawing.Size(114, 20)
        Me.CheckBox6.TabIndex = 24
        Me.CheckBox6.Text = "Make Iso"
        Me.CheckBox6.UseVisualStyleBackColor = True
        '
        'Label_wait
        '
        Me.Label_wait.BackColor = System.Drawing.Color.SteelBlue
        Me.Label_wait.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label_wait.ForeColor = System.Drawing.Color.White
        Me.Label_wait.Location = New System.Drawing.Point(350, 491)
        Me.Label_wait.Margin = New System.Windows.Forms.Padding(0)
        Me.Label_wait.Name = "Label_wait"
        Me.Label_wait.Size = New System.Drawing.Size(170, 34)
        Me.Label_wait.TabIndex = 25
        Me.Label_wait.Text = "Please Wait"
        Me.Label_wait.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Label_wait.Visible = False
        '
        'Label_action
        '
        Me.Label_action.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label_action.Location = New System.Drawing.Point(350, 526)
        Me.Label_action.Margin = New System.Windows.Forms.Padding(0)
        Me.Label_action.Name = "Label_action"
        Me.Label_action.Size = New System.Drawing.Size(170, 23)
        Me.Label_action.TabIndex = 26
        Me.Label_action.Text = "?Action?"
        Me.Label_action.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Label_action.Visible = False
        '
        'ComboBox1
        '
        Me.ComboBox1.FormattingEnabled = True
        Me.ComboBox1.Items.AddRange(New Object() {"1", "2", "3", "4", "5", "6", "7", "8", "9"})
        Me.ComboBox1.Location = New System.Drawing.Point(15, 491)
        Me.ComboBox1.Name = "ComboBox1"
        Me.ComboBox1.Size = New System.Drawing.Size(44, 21)
        Me.ComboBox1.TabIndex = 27
        Me.ComboBox1.Text = "0"
        '
        'CheckBox_hideprompt
        '
        Me.CheckBox_hideprompt.AutoSize = True
        Me.CheckBox_hideprompt.Location = New System.Drawing.Point(109, 659)
        Me.CheckBox_hideprompt.Name = "CheckBox_hideprompt"
        Me.CheckBox_hideprompt.Size = New System.Drawing.Size(134, 17)
        Me.CheckBox_hideprompt.TabIndex = 28
        Me.CheckBox_hideprompt.Text = "Hide Command Prompt"
        Me.CheckBox_hideprompt.UseVisualStyleBackColor = True
        '
        'Button_iso
        '
        Me.Button_iso.Location = New System.Drawing.Point(12, 432)
        Me.Button_iso.Name = "Button_iso"
        Me.Button_iso.Size = New System.Drawing.Size(75, 23)
        Me.Button_iso.TabIndex = 31
        Me.Button_iso.Text = "Change"
        Me.Button_iso.UseVisualStyleBackColor = True
        '
        'Label_iso
        '
        Me.Label_iso.BackColor = System.Drawing.Color.White
        Me.Label_iso.Location = New System.Drawing.Point(12, 409)
        Me.Label_iso.Name = "Label_iso"
        Me.Label_iso.Size = New System.Drawing.Size(508, 20)
        Me.Label_iso.TabIndex = 30
        Me.Label_iso.Text = "?"
        Me.Label_iso.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label9
        '
        Me.Label9.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.Location = New System.Drawing.Point(12, 389)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(508, 20)
        Me.Label9.TabIndex = 29
        Me.Label9.Text = "Location of Path for Final ISO"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(65, 494)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(69, 13)
        Me.Label8.TabIndex = 32
        Me.Label8.Text = "Select Image"
        '
        'ComboBox2
        '
        Me.ComboBox2.FormattingEnabled = True
        Me.ComboBox2.Items.AddRange(New Object() {"Integrate 1,Install 1", "Integrate All, Install All"})
        Me.ComboBox2.Location = New System.Drawing.Point(122, 545)
        Me.ComboBox2.Name = "ComboBox2"
        Me.ComboBox2.Size = New System.Drawing.Size(145, 21)
        Me.ComboBox2.TabIndex = 33
        Me.ComboBox2.Text = "0"
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(532, 686)
        Me.Controls.Add(Me.ComboBox2)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.Button_iso)
        Me.Controls.Add(Me.Label_iso)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.CheckBox_hideprompt)
        Me.Controls.Add(Me.ComboBox1)
        Me.Controls.Add(Me.Label_action)
        Me.Controls.Add(Me.Label_wait)
        Me.Controls.Add(Me.CheckBox6)
        Me.Controls.Add(Me.CheckBox5)
        Me.Controls.Add(Me.CheckBox4)
        Me.Controls.Add(Me.CheckBox3)
        Me.Controls.Add(Me.CheckBox2)
        Me.Controls.Add(Me.Button_start)
        Me.Controls.Add(Me.CheckBox1)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Button_drivers)
        Me.Controls.Add(Me.Label_drivers)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Button_hotfix)
        Me.Controls.Add(Me.Label_hotfix)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Button_mount)
        Me.Controls.Add(Me.Label_mount)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Button_vistadvd)
        Me.Controls.Add(Me.Label_vistadvd)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.PictureBox1)
        Me.Name = "Form1"
        Me.Text = "Vista-Tool"
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label_vistadvd As System.Windows.Forms.Label
    Friend WithEvents Button_vistadvd As System.Windows.Forms.Button
    Friend WithEvents Button_mount As System.Windows.Forms.Button
    Friend WithEvents Label_mount As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Button_hotfix As System.Windows.Forms.Button
    Friend WithEvents Label_hotfix As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Button_drivers As System.Windows.Forms.Button
    Friend WithEvents Label_drivers As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents CheckBox1 As System.Windows.Forms.CheckBox
    Friend WithEvents FolderBrowserDialog1 As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents Button_start As System.Windows.Forms.Button
    Friend WithEvents CheckBox2 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox3 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox4 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox5 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox6 As System.Windows.Forms.CheckBox
    Friend WithEvents Label_wait As System.Windows.Forms.Label
    Friend WithEvents Label_action As System.Windows.Forms.Label
    Friend WithEvents ComboBox1 As System.Windows.Forms.ComboBox
    Friend WithEvents CheckBox_hideprompt As System.Windows.Forms.CheckBox
    Friend WithEvents Button_iso As System.Windows.Forms.Button
    Friend WithEvents Label_iso As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents ComboBox2 As System.Windows.Forms.ComboBox

End Class
