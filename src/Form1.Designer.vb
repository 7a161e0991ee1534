Partial Class Form1
    Inherits System.Windows.Forms.Form

    Private label1 As System.Windows.Forms.Label
    Private openFileDialog1 As System.Windows.Forms.OpenFileDialog
    Private lbl2 As System.Windows.Forms.Label
    Private txtLogs As System.Windows.Forms.TextBox
    Private label2 As System.Windows.Forms.Label
    Private lblStatus As System.Windows.Forms.Label
    Friend WithEvents btnConnect2 As System.Windows.Forms.Button
    Friend WithEvents btnSend2 As System.Windows.Forms.Button
    Friend WithEvents IpTextBox1 As IPTextBox
    Friend WithEvents btnQuit As System.Windows.Forms.Button
    Friend WithEvents btnPath As System.Windows.Forms.Button
    Friend WithEvents FolderBrowserDialog1 As System.Windows.Forms.FolderBrowserDialog
    Private WithEvents Label3 As System.Windows.Forms.Label
    Private WithEvents lblPath As System.Windows.Forms.Label
    Private WithEvents Label4 As System.Windows.Forms.Label
    Private WithEvents Label5 As System.Windows.Forms.Label
    Private WithEvents Label6 As System.Windows.Forms.Label
    Private WithEvents Label7 As System.Windows.Forms.Label
    Private WithEvents Label8 As System.Windows.Forms.Label
    Private WithEvents Label9 As System.Windows.Forms.Label
    Private WithEvents Label10 As System.Windows.Forms.Label
    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer = Nothing

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form1))
        Me.label1 = New System.Windows.Forms.Label()
        Me.openFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.lbl2 = New System.Windows.Forms.Label()
        Me.txtLogs = New System.Windows.Forms.TextBox()
        Me.label2 = New System.Windows.Forms.Label()
        Me.lblStatus = New System.Windows.Forms.Label()
        Me.btnConnect2 = New System.Windows.Forms.Button()
        Me.btnSend2 = New System.Windows.Forms.Button()
        Me.btnQuit = New System.Windows.Forms.Button()
        Me.btnPath = New System.Windows.Forms.Button()
        Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.lblPath = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.IpTextBox1 = New IPTextBox()
        Me.SuspendLayout()
        '
        'label1
        '
        Me.label1.AutoSize = True
        Me.label1.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.label1.Location = New System.Drawing.Point(17, 189)
        Me.label1.Name = "label1"
        Me.label1.Size = New System.Drawing.Size(58, 14)
        Me.label1.TabIndex = 2
        Me.label1.Text = "Device IP"
        '
        'openFileDialog1
        '
        Me.openFileDialog1.FileName = "openFileDialog1"
        '
        'lbl2
        '
        Me.lbl2.AutoSize = True
        Me.lbl2.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl2.Location = New System.Drawing.Point(17, 230)
        Me.lbl2.Name = "lbl2"
        Me.lbl2.Size = New System.Drawing.Size(42, 14)
        Me.lbl2.TabIndex = 3
        Me.lbl2.Text = "Status"
        '
        'txtLogs
        '
        Me.txtLogs.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                Or System.Windows.Forms.AnchorStyles.Left) _
                Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtLogs.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtLogs.Location = New System.Drawing.Point(16, 340)
        Me.txtLogs.Multiline = True
        Me.txtLogs.Name = "txtLogs"
        Me.txtLogs.ReadOnly = True
        Me.txtLogs.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtLogs.Size = New System.Drawing.Size(624, 195)
        Me.txtLogs.TabIndex = 5
        '
        'label2
        '
        Me.label2.AutoSize = True
        Me.label2.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.label2.Location = New System.Drawing.Point(17, 316)
        Me.label2.Name = "label2"
        Me.label2.Size = New System.Drawing.Size(63, 14)
        Me.label2.TabIndex = 6
        Me.label2.Text = "Event Log"
        '
        'lblStatus
        '
        Me.lblStatus.AutoSize = True
        Me.lblStatus.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblStatus.Location = New System.Drawing.Point(89, 230)
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.Size = New System.Drawing.Size(81, 14)
        Me.lblStatus.TabIndex = 7
        Me.lblStatus.Text = "Disconnected"
        '
        'btnConnect2
        '
        Me.btnConnect2.Image = CType(resources.GetObject("btnConnect2.Image"), System.Drawing.Image)
        Me.btnConnect2.Location = New System.Drawing.Point(592, 112)
        Me.btnConnect2.Name = "btnConnect2"
        Me.btnConnect2.Size = New System.Drawing.Size(48, 48)
        Me.btnConnect2.TabIndex = 8
        Me.btnConnect2.UseVisualStyleBackColor = True
        '
        'btnSend2
        '
        Me.btnSend2.Image = CType(resources.GetObject("btnSend2.Image"), System.Drawing.Image)
        Me.btnSend2.Location = New System.Drawing.Point(592, 166)
        Me.btnSend2.Name = "btnSend2"
        Me.btnSend2.Size = New System.Drawing.Size(48, 48)
        Me.btnSend2.TabIndex = 9
        Me.btnSend2.UseVisualStyleBackColor = True
        '
        'btnQuit
        '
        Me.btnQuit.Image = CType(resources.GetObject("btnQuit.Image"), System.Drawing.Image)
        Me.btnQuit.Location = New System.Drawing.Point(592, 282)
        Me.btnQuit.Name = "btnQuit"
        Me.btnQuit.Size = New System.Drawing.Size(48, 48)
        Me.btnQuit.TabIndex = 11
        Me.btnQuit.UseVisualStyleBackColor = True
        '
        'btnPath
        '
        Me.btnPath.Image = CType(resources.GetObject("btnPath.Image"), System.Drawing.Image)
        Me.btnPath.Location = New System.Drawing.Point(592, 222)
        Me.btnPath.Name = "btnPath"
        Me.btnPath.Size = New System.Drawing.Size(48, 48)
        Me.btnPath.TabIndex = 12
        Me.btnPath.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(17, 276)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(62, 14)
        Me.Label3.TabIndex = 13
        Me.Label3.Text = "Save Path"
        '
        'lblPath
        '
        Me.lblPath.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPath.Location = New System.Drawing.Point(89, 276)
        Me.lblPath.Name = "lblPath"
        Me.lblPath.Size = New System.Drawing.Size(470, 14)
        Me.lblPath.TabIndex = 14
        Me.lblPath.Text = "Save Path"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(531, 129)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(53, 14)
        Me.Label4.TabIndex = 15
        Me.Label4.Text = "Connect"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(522, 239)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(62, 14)
        Me.Label5.TabIndex = 16
        Me.Label5.Text = "Save Path"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(528, 183)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(56, 14)
        Me.Label6.TabIndex = 17
        Me.Label6.Text = "Send File"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.Location = New System.Drawing.Point(554, 299)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(30, 14)
        Me.Label7.TabIndex = 18
        Me.Label7.Text = "Quit"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.Location = New System.Drawing.Point(17, 112)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(251, 14)
        Me.Label8.TabIndex = 19
        Me.Label8.Text = "Program Version 1.0.3 November 28th 2016"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Font = New System.Drawing.Font("Tahoma", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.Location = New System.Drawing.Point(234, 189)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(285, 11)
        Me.Label9.TabIndex = 20
        Me.Label9.Text = "(The IP Address Supplied By The SimplyPats App on your Device)"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Font = New System.Drawing.Font("Tahoma", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.Location = New System.Drawing.Point(31, 132)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(326, 11)
        Me.Label10.TabIndex = 21
        Me.Label10.Text = "(Once Connected, you can drag SimplyPats data files onto this form to send.)"
        '
        'IpTextBox1
        '
        Me.IpTextBox1.Location = New System.Drawing.Point(92, 183)
        Me.IpTextBox1.Name = "IpTextBox1"
        Me.IpTextBox1.Size = New System.Drawing.Size(136, 20)
        Me.IpTextBox1.TabIndex = 10
        '
        'Form1
        '
        Me.AllowDrop = True
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackgroundImage = CType(resources.GetObject("$this.BackgroundImage"), System.Drawing.Image)
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.ClientSize = New System.Drawing.Size(652, 547)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.lblPath)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.btnPath)
        Me.Controls.Add(Me.btnQuit)
        Me.Controls.Add(Me.IpTextBox1)
        Me.Controls.Add(Me.btnSend2)
        Me.Controls.Add(Me.btnConnect2)
        Me.Controls.Add(Me.lblStatus)
        Me.Controls.Add(Me.label2)
        Me.Controls.Add(Me.txtLogs)
        Me.Controls.Add(Me.lbl2)
        Me.Controls.Add(Me.label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Form1"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Form1"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
