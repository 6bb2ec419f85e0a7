<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmConfigure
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmConfigure))
        Me.tabControl = New System.Windows.Forms.TabControl()
        Me.tabFTP = New System.Windows.Forms.TabPage()
        Me.grpFTPAdv = New System.Windows.Forms.GroupBox()
        Me.txtFTPHome = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.grpSFTP = New System.Windows.Forms.GroupBox()
        Me.txtSFTPPPKPassword = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.txtSFTPPPK = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtSFTPHome = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.grpProtocol = New System.Windows.Forms.GroupBox()
        Me.lblHTTP = New System.Windows.Forms.Label()
        Me.txtHTTP = New System.Windows.Forms.TextBox()
        Me.radHTTP = New System.Windows.Forms.RadioButton()
        Me.radFTP = New System.Windows.Forms.RadioButton()
        Me.grpFTP = New System.Windows.Forms.GroupBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.radConSFTP = New System.Windows.Forms.RadioButton()
        Me.radConFTP = New System.Windows.Forms.RadioButton()
        Me.txtFTPPort = New System.Windows.Forms.TextBox()
        Me.lblFTPPort = New System.Windows.Forms.Label()
        Me.txtFTPPassword = New System.Windows.Forms.TextBox()
        Me.lblFTPPassword = New System.Windows.Forms.Label()
        Me.txtFTPUsername = New System.Windows.Forms.TextBox()
        Me.lblFTPUsername = New System.Windows.Forms.Label()
        Me.txtFTPAddress = New System.Windows.Forms.TextBox()
        Me.lblFTPAddress = New System.Windows.Forms.Label()
        Me.tabSMTP = New System.Windows.Forms.TabPage()
        Me.grpSMTP = New System.Windows.Forms.GroupBox()
        Me.txtSMTPFrom = New System.Windows.Forms.TextBox()
        Me.lblSMTPFrom = New System.Windows.Forms.Label()
        Me.txtSMTPPort = New System.Windows.Forms.TextBox()
        Me.lblSMTPPort = New System.Windows.Forms.Label()
        Me.txtSMTPPassword = New System.Windows.Forms.TextBox()
        Me.lblSMTPPassword = New System.Windows.Forms.Label()
        Me.txtSMTPUsername = New System.Windows.Forms.TextBox()
        Me.lblSMTPUsername = New System.Windows.Forms.Label()
        Me.txtSMTPAddress = New System.Windows.Forms.TextBox()
        Me.lblSMTPAddress = New System.Windows.Forms.Label()
        Me.tabGlobal = New System.Windows.Forms.TabPage()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.txtFooter = New System.Windows.Forms.TextBox()
        Me.btnSubmit = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.OpenFD = New System.Windows.Forms.OpenFileDialog()
        Me.chkUseMiteRenMailer = New System.Windows.Forms.CheckBox()
        Me.tabControl.SuspendLayout()
        Me.tabFTP.SuspendLayout()
        Me.grpFTPAdv.SuspendLayout()
        Me.grpSFTP.SuspendLayout()
        Me.grpProtocol.SuspendLayout()
        Me.grpFTP.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.tabSMTP.SuspendLayout()
        Me.grpSMTP.SuspendLayout()
        Me.tabGlobal.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'tabControl
        '
        Me.tabControl.Controls.Add(Me.tabFTP)
        Me.tabControl.Controls.Add(Me.tabSMTP)
        Me.tabControl.Controls.Add(Me.tabGlobal)
        Me.tabControl.Location = New System.Drawing.Point(5, 6)
        Me.tabControl.Name = "tabControl"
        Me.tabControl.SelectedIndex = 0
        Me.tabControl.Size = New System.Drawing.Size(374, 468)
        Me.tabControl.TabIndex = 3
        '
        'tabFTP
        '
        Me.tabFTP.Controls.Add(Me.grpFTPAdv)
        Me.tabFTP.Controls.Add(Me.grpSFTP)
        Me.tabFTP.Controls.Add(Me.grpProtocol)
        Me.tabFTP.Controls.Add(Me.grpFTP)
        Me.tabFTP.Location = New System.Drawing.Point(4, 22)
        Me.tabFTP.Name = "tabFTP"
        Me.tabFTP.Padding = New System.Windows.Forms.Padding(3)
        Me.tabFTP.Size = New System.Drawing.Size(366, 442)
        Me.tabFTP.TabIndex = 0
        Me.tabFTP.Text = "FTP Setting"
        Me.tabFTP.UseVisualStyleBackColor = True
        '
        'grpFTPAdv
        '
        Me.grpFTPAdv.Controls.Add(Me.txtFTPHome)
        Me.grpFTPAdv.Controls.Add(Me.Label6)
        Me.grpFTPAdv.Location = New System.Drawing.Point(18, 333)
        Me.grpFTPAdv.Name = "grpFTPAdv"
        Me.grpFTPAdv.Size = New System.Drawing.Size(336, 101)
        Me.grpFTPAdv.TabIndex = 6
        Me.grpFTPAdv.TabStop = False
        Me.grpFTPAdv.Text = "FTP Advanced Settings: (Leave Blank If None)"
        Me.grpFTPAdv.Visible = False
        '
        'txtFTPHome
        '
        Me.txtFTPHome.Location = New System.Drawing.Point(96, 19)
        Me.txtFTPHome.Name = "txtFTPHome"
        Me.txtFTPHome.Size = New System.Drawing.Size(214, 20)
        Me.txtFTPHome.TabIndex = 0
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(16, 22)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(79, 13)
        Me.Label6.TabIndex = 0
        Me.Label6.Text = "Home Address:"
        '
        'grpSFTP
        '
        Me.grpSFTP.Controls.Add(Me.txtSFTPPPKPassword)
        Me.grpSFTP.Controls.Add(Me.Label1)
        Me.grpSFTP.Controls.Add(Me.Button2)
        Me.grpSFTP.Controls.Add(Me.txtSFTPPPK)
        Me.grpSFTP.Controls.Add(Me.Label2)
        Me.grpSFTP.Controls.Add(Me.txtSFTPHome)
        Me.grpSFTP.Controls.Add(Me.Label3)
        Me.grpSFTP.Location = New System.Drawing.Point(18, 333)
        Me.grpSFTP.Name = "grpSFTP"
        Me.grpSFTP.Size = New System.Drawing.Size(336, 101)
        Me.grpSFTP.TabIndex = 4
        Me.grpSFTP.TabStop = False
        Me.grpSFTP.Text = "SFTP Advanced Settings: (Leave Blank If None)"
        '
        'txtSFTPPPKPassword
        '
        Me.txtSFTPPPKPassword.Location = New System.Drawing.Point(96, 70)
        Me.txtSFTPPPKPassword.Name = "txtSFTPPPKPassword"
        Me.txtSFTPPPKPassword.Size = New System.Drawing.Size(184, 20)
        Me.txtSFTPPPKPassword.TabIndex = 10
        Me.txtSFTPPPKPassword.UseSystemPasswordChar = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(16, 73)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(80, 13)
        Me.Label1.TabIndex = 9
        Me.Label1.Text = "PPK Password:"
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(270, 42)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(57, 23)
        Me.Button2.TabIndex = 8
        Me.Button2.Text = "Browse"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'txtSFTPPPK
        '
        Me.txtSFTPPPK.Location = New System.Drawing.Point(96, 44)
        Me.txtSFTPPPK.Name = "txtSFTPPPK"
        Me.txtSFTPPPK.Size = New System.Drawing.Size(163, 20)
        Me.txtSFTPPPK.TabIndex = 1
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(12, 47)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(83, 13)
        Me.Label2.TabIndex = 6
        Me.Label2.Text = "Private Key File:"
        '
        'txtSFTPHome
        '
        Me.txtSFTPHome.Location = New System.Drawing.Point(96, 19)
        Me.txtSFTPHome.Name = "txtSFTPHome"
        Me.txtSFTPHome.Size = New System.Drawing.Size(214, 20)
        Me.txtSFTPHome.TabIndex = 0
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(16, 22)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(79, 13)
        Me.Label3.TabIndex = 0
        Me.Label3.Text = "Home Address:"
        '
        'grpProtocol
        '
        Me.grpProtocol.Controls.Add(Me.lblHTTP)
        Me.grpProtocol.Controls.Add(Me.txtHTTP)
        Me.grpProtocol.Controls.Add(Me.radHTTP)
        Me.grpProtocol.Controls.Add(Me.radFTP)
        Me.grpProtocol.Location = New System.Drawing.Point(18, 227)
        Me.grpProtocol.Name = "grpProtocol"
        Me.grpProtocol.Size = New System.Drawing.Size(336, 100)
        Me.grpProtocol.TabIndex = 3
        Me.grpProtocol.TabStop = False
        Me.grpProtocol.Text = "Protocol for Downloads:"
        '
        'lblHTTP
        '
        Me.lblHTTP.AutoSize = True
        Me.lblHTTP.Location = New System.Drawing.Point(14, 65)
        Me.lblHTTP.Name = "lblHTTP"
        Me.lblHTTP.Size = New System.Drawing.Size(80, 13)
        Me.lblHTTP.TabIndex = 3
        Me.lblHTTP.Text = "HTTP Address:"
        '
        'txtHTTP
        '
        Me.txtHTTP.Location = New System.Drawing.Point(96, 62)
        Me.txtHTTP.Name = "txtHTTP"
        Me.txtHTTP.Size = New System.Drawing.Size(214, 20)
        Me.txtHTTP.TabIndex = 2
        '
        'radHTTP
        '
        Me.radHTTP.AutoSize = True
        Me.radHTTP.Location = New System.Drawing.Point(17, 39)
        Me.radHTTP.Name = "radHTTP"
        Me.radHTTP.Size = New System.Drawing.Size(54, 17)
        Me.radHTTP.TabIndex = 1
        Me.radHTTP.TabStop = True
        Me.radHTTP.Text = "HTTP"
        Me.radHTTP.UseVisualStyleBackColor = True
        '
        'radFTP
        '
        Me.radFTP.AutoSize = True
        Me.radFTP.Location = New System.Drawing.Point(17, 16)
        Me.radFTP.Name = "radFTP"
        Me.radFTP.Size = New System.Drawing.Size(45, 17)
        Me.radFTP.TabIndex = 0
        Me.radFTP.TabStop = True
        Me.radFTP.Text = "FTP"
        Me.radFTP.UseVisualStyleBackColor = True
        '
        'grpFTP
        '
        Me.grpFTP.Controls.Add(Me.GroupBox2)
        Me.grpFTP.Controls.Add(Me.txtFTPPort)
        Me.grpFTP.Controls.Add(Me.lblFTPPort)
        Me.grpFTP.Controls.Add(Me.txtFTPPassword)
        Me.grpFTP.Controls.Add(Me.lblFTPPassword)
        Me.grpFTP.Controls.Add(Me.txtFTPUsername)
        Me.grpFTP.Controls.Add(Me.lblFTPUsername)
        Me.grpFTP.Controls.Add(Me.txtFTPAddress)
        Me.grpFTP.Controls.Add(Me.lblFTPAddress)
        Me.grpFTP.Location = New System.Drawing.Point(18, 15)
        Me.grpFTP.Name = "grpFTP"
        Me.grpFTP.Size = New System.Drawing.Size(336, 206)
        Me.grpFTP.TabIndex = 2
        Me.grpFTP.TabStop = False
        Me.grpFTP.Text = "FTP Upload Settings:"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.radConSFTP)
        Me.GroupBox2.Controls.Add(Me.radConFTP)
        Me.GroupBox2.Location = New System.Drawing.Point(100, 134)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(166, 66)
        Me.GroupBox2.TabIndex = 10
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Connecting Protocol"
        '
        'radConSFTP
        '
        Me.radConSFTP.AutoSize = True
        Me.radConSFTP.Location = New System.Drawing.Point(18, 42)
        Me.radConSFTP.Name = "radConSFTP"
        Me.radConSFTP.Size = New System.Drawing.Size(83, 17)
        Me.radConSFTP.TabIndex = 10
        Me.radConSFTP.TabStop = True
        Me.radConSFTP.Text = "SFTP (SSH)"
        Me.radConSFTP.UseVisualStyleBackColor = True
        '
        'radConFTP
        '
        Me.radConFTP.AutoSize = True
        Me.radConFTP.Location = New System.Drawing.Point(18, 19)
        Me.radConFTP.Name = "radConFTP"
        Me.radConFTP.Size = New System.Drawing.Size(45, 17)
        Me.radConFTP.TabIndex = 9
        Me.radConFTP.TabStop = True
        Me.radConFTP.Text = "FTP"
        Me.radConFTP.UseVisualStyleBackColor = True
        '
        'txtFTPPort
        '
        Me.txtFTPPort.Location = New System.Drawing.Point(96, 44)
        Me.txtFTPPort.Name = "txtFTPPort"
        Me.txtFTPPort.Size = New System.Drawing.Size(46, 20)
        Me.txtFTPPort.TabIndex = 1
        '
        'lblFTPPort
        '
        Me.lblFTPPort.AutoSize = True
        Me.lblFTPPort.Location = New System.Drawing.Point(43, 47)
        Me.lblFTPPort.Name = "lblFTPPort"
        Me.lblFTPPort.Size = New System.Drawing.Size(52, 13)
        Me.lblFTPPort.TabIndex = 6
        Me.lblFTPPort.Text = "FTP Port:"
        '
        'txtFTPPassword
        '
        Me.txtFTPPassword.Location = New System.Drawing.Point(96, 103)
        Me.txtFTPPassword.Name = "txtFTPPassword"
        Me.txtFTPPassword.Size = New System.Drawing.Size(184, 20)
        Me.txtFTPPassword.TabIndex = 3
        Me.txtFTPPassword.UseSystemPasswordChar = True
        '
        'lblFTPPassword
        '
        Me.lblFTPPassword.AutoSize = True
        Me.lblFTPPassword.Location = New System.Drawing.Point(16, 106)
        Me.lblFTPPassword.Name = "lblFTPPassword"
        Me.lblFTPPassword.Size = New System.Drawing.Size(79, 13)
        Me.lblFTPPassword.TabIndex = 4
        Me.lblFTPPassword.Text = "FTP Password:"
        '
        'txtFTPUsername
        '
        Me.txtFTPUsername.Location = New System.Drawing.Point(96, 79)
        Me.txtFTPUsername.Name = "txtFTPUsername"
        Me.txtFTPUsername.Size = New System.Drawing.Size(184, 20)
        Me.txtFTPUsername.TabIndex = 2
        '
        'lblFTPUsername
        '
        Me.lblFTPUsername.AutoSize = True
        Me.lblFTPUsername.Location = New System.Drawing.Point(14, 82)
        Me.lblFTPUsername.Name = "lblFTPUsername"
        Me.lblFTPUsername.Size = New System.Drawing.Size(81, 13)
        Me.lblFTPUsername.TabIndex = 2
        Me.lblFTPUsername.Text = "FTP Username:"
        '
        'txtFTPAddress
        '
        Me.txtFTPAddress.Location = New System.Drawing.Point(96, 19)
        Me.txtFTPAddress.Name = "txtFTPAddress"
        Me.txtFTPAddress.Size = New System.Drawing.Size(214, 20)
        Me.txtFTPAddress.TabIndex = 0
        '
        'lblFTPAddress
        '
        Me.lblFTPAddress.AutoSize = True
        Me.lblFTPAddress.Location = New System.Drawing.Point(24, 22)
        Me.lblFTPAddress.Name = "lblFTPAddress"
        Me.lblFTPAddress.Size = New System.Drawing.Size(71, 13)
        Me.lblFTPAddress.TabIndex = 0
        Me.lblFTPAddress.Text = "FTP Address:"
        '
        'tabSMTP
        '
        Me.tabSMTP.Controls.Add(Me.chkUseMiteRenMailer)
        Me.tabSMTP.Controls.Add(Me.grpSMTP)
        Me.tabSMTP.Location = New System.Drawing.Point(4, 22)
        Me.tabSMTP.Name = "tabSMTP"
        Me.tabSMTP.Padding = New System.Windows.Forms.Padding(3)
        Me.tabSMTP.Size = New System.Drawing.Size(366, 442)
        Me.tabSMTP.TabIndex = 1
        Me.tabSMTP.Text = "SMTP Settings"
        Me.tabSMTP.UseVisualStyleBackColor = True
        '
        'grpSMTP
        '
        Me.grpSMTP.Controls.Add(Me.txtSMTPFrom)
        Me.grpSMTP.Controls.Add(Me.lblSMTPFrom)
        Me.grpSMTP.Controls.Add(Me.txtSMTPPort)
        Me.grpSMTP.Controls.Add(Me.lblSMTPPort)
        Me.grpSMTP.Controls.Add(Me.txtSMTPPassword)
        Me.grpSMTP.Controls.Add(Me.lblSMTPPassword)
        Me.grpSMTP.Controls.Add(Me.txtSMTPUsername)
        Me.grpSMTP.Controls.Add(Me.lblSMTPUsername)
        Me.grpSMTP.Controls.Add(Me.txtSMTPAddress)
        Me.grpSMTP.Controls.Add(Me.lblSMTPAddress)
        Me.grpSMTP.Location = New System.Drawing.Point(18, 15)
        Me.grpSMTP.Name = "grpSMTP"
        Me.grpSMTP.Size = New System.Drawing.Size(336, 179)
        Me.grpSMTP.TabIndex = 4
        Me.grpSMTP.TabStop = False
        Me.grpSMTP.Text = "SMTP Server Settings:"
        '
        'txtSMTPFrom
        '
        Me.txtSMTPFrom.Location = New System.Drawing.Point(104, 143)
        Me.txtSMTPFrom.Name = "txtSMTPFrom"
        Me.txtSMTPFrom.Size = New System.Drawing.Size(214, 20)
        Me.txtSMTPFrom.TabIndex = 8
        '
        'lblSMTPFrom
        '
        Me.lblSMTPFrom.AutoSize = True
        Me.lblSMTPFrom.Location = New System.Drawing.Point(4, 145)
        Me.lblSMTPFrom.Name = "lblSMTPFrom"
        Me.lblSMTPFrom.Size = New System.Drawing.Size(98, 13)
        Me.lblSMTPFrom.TabIndex = 16
        Me.lblSMTPFrom.Text = "Send E-Mails From:"
        '
        'txtSMTPPort
        '
        Me.txtSMTPPort.Location = New System.Drawing.Point(96, 44)
        Me.txtSMTPPort.Name = "txtSMTPPort"
        Me.txtSMTPPort.Size = New System.Drawing.Size(46, 20)
        Me.txtSMTPPort.TabIndex = 5
        '
        'lblSMTPPort
        '
        Me.lblSMTPPort.AutoSize = True
        Me.lblSMTPPort.Location = New System.Drawing.Point(33, 47)
        Me.lblSMTPPort.Name = "lblSMTPPort"
        Me.lblSMTPPort.Size = New System.Drawing.Size(62, 13)
        Me.lblSMTPPort.TabIndex = 14
        Me.lblSMTPPort.Text = "SMTP Port:"
        '
        'txtSMTPPassword
        '
        Me.txtSMTPPassword.Location = New System.Drawing.Point(96, 103)
        Me.txtSMTPPassword.Name = "txtSMTPPassword"
        Me.txtSMTPPassword.Size = New System.Drawing.Size(184, 20)
        Me.txtSMTPPassword.TabIndex = 7
        Me.txtSMTPPassword.UseSystemPasswordChar = True
        '
        'lblSMTPPassword
        '
        Me.lblSMTPPassword.AutoSize = True
        Me.lblSMTPPassword.Location = New System.Drawing.Point(6, 106)
        Me.lblSMTPPassword.Name = "lblSMTPPassword"
        Me.lblSMTPPassword.Size = New System.Drawing.Size(89, 13)
        Me.lblSMTPPassword.TabIndex = 12
        Me.lblSMTPPassword.Text = "SMTP Password:"
        '
        'txtSMTPUsername
        '
        Me.txtSMTPUsername.Location = New System.Drawing.Point(96, 79)
        Me.txtSMTPUsername.Name = "txtSMTPUsername"
        Me.txtSMTPUsername.Size = New System.Drawing.Size(184, 20)
        Me.txtSMTPUsername.TabIndex = 6
        '
        'lblSMTPUsername
        '
        Me.lblSMTPUsername.AutoSize = True
        Me.lblSMTPUsername.Location = New System.Drawing.Point(4, 82)
        Me.lblSMTPUsername.Name = "lblSMTPUsername"
        Me.lblSMTPUsername.Size = New System.Drawing.Size(91, 13)
        Me.lblSMTPUsername.TabIndex = 10
        Me.lblSMTPUsername.Text = "SMTP Username:"
        '
        'txtSMTPAddress
        '
        Me.txtSMTPAddress.Location = New System.Drawing.Point(96, 19)
        Me.txtSMTPAddress.Name = "txtSMTPAddress"
        Me.txtSMTPAddress.Size = New System.Drawing.Size(214, 20)
        Me.txtSMTPAddress.TabIndex = 4
        '
        'lblSMTPAddress
        '
        Me.lblSMTPAddress.AutoSize = True
        Me.lblSMTPAddress.Location = New System.Drawing.Point(14, 22)
        Me.lblSMTPAddress.Name = "lblSMTPAddress"
        Me.lblSMTPAddress.Size = New System.Drawing.Size(81, 13)
        Me.lblSMTPAddress.TabIndex = 8
        Me.lblSMTPAddress.Text = "SMTP Address:"
        '
        'tabGlobal
        '
        Me.tabGlobal.Controls.Add(Me.GroupBox1)
        Me.tabGlobal.Location = New System.Drawing.Point(4, 22)
        Me.tabGlobal.Name = "tabGlobal"
        Me.tabGlobal.Size = New System.Drawing.Size(366, 442)
        Me.tabGlobal.TabIndex = 2
        Me.tabGlobal.Text = "E-Mail Globals"
        Me.tabGlobal.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.txtFooter)
        Me.GroupBox1.Location = New System.Drawing.Point(18, 15)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(336, 179)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Footer"
        '
        'txtFooter
        '
        Me.txtFooter.Location = New System.Drawing.Point(6, 19)
        Me.txtFooter.Multiline = True
        Me.txtFooter.Name = "txtFooter"
        Me.txtFooter.Size = New System.Drawing.Size(324, 154)
        Me.txtFooter.TabIndex = 0
        '
        'btnSubmit
        '
        Me.btnSubmit.Enabled = False
        Me.btnSubmit.Location = New System.Drawing.Point(204, 480)
        Me.btnSubmit.Name = "btnSubmit"
        Me.btnSubmit.Size = New System.Drawing.Size(75, 23)
        Me.btnSubmit.TabIndex = 4
        Me.btnSubmit.Text = "Save"
        Me.btnSubmit.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.Location = New System.Drawing.Point(300, 480)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 5
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'OpenFD
        '
        Me.OpenFD.DefaultExt = "SSH"
        Me.OpenFD.Filter = "Private Key File (*.PPK)|*.PPK"
        Me.OpenFD.Title = "Select your Private Key File"
        '
        'chkUseMiteRenMailer
        '
        Me.chkUseMiteRenMailer.AutoSize = True
        Me.chkUseMiteRenMailer.Location = New System.Drawing.Point(18, 200)
        Me.chkUseMiteRenMailer.Name = "chkUseMiteRenMailer"
        Me.chkUseMiteRenMailer.Size = New System.Drawing.Size(198, 17)
        Me.chkUseMiteRenMailer.TabIndex = 5
        Me.chkUseMiteRenMailer.Text = "Use MiteRen SMTP Settings"
        Me.chkUseMiteRenMailer.UseVisualStyleBackColor = True
        '
        'frmConfigure
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSize = True
        Me.ClientSize = New System.Drawing.Size(384, 514)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnSubmit)
        Me.Controls.Add(Me.tabControl)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmConfigure"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "FTP Config"
        Me.tabControl.ResumeLayout(False)
        Me.tabFTP.ResumeLayout(False)
        Me.grpFTPAdv.ResumeLayout(False)
        Me.grpFTPAdv.PerformLayout()
        Me.grpSFTP.ResumeLayout(False)
        Me.grpSFTP.PerformLayout()
        Me.grpProtocol.ResumeLayout(False)
        Me.grpProtocol.PerformLayout()
        Me.grpFTP.ResumeLayout(False)
        Me.grpFTP.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.tabSMTP.ResumeLayout(False)
        Me.tabSMTP.PerformLayout()
        Me.grpSMTP.ResumeLayout(False)
        Me.grpSMTP.PerformLayout()
        Me.tabGlobal.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents tabControl As System.Windows.Forms.TabControl
    Friend WithEvents tabFTP As System.Windows.Forms.TabPage
    Friend WithEvents grpFTP As System.Windows.Forms.GroupBox
    Friend WithEvents txtFTPPort As System.Windows.Forms.TextBox
    Friend WithEvents lblFTPPort As System.Windows.Forms.Label
    Friend WithEvents txtFTPPassword As System.Windows.Forms.TextBox
    Friend WithEvents lblFTPPassword As System.Windows.Forms.Label
    Friend WithEvents txtFTPUsername As System.Windows.Forms.TextBox
    Friend WithEvents lblFTPUsername As System.Windows.Forms.Label
    Friend WithEvents txtFTPAddress As System.Windows.Forms.TextBox
    Friend WithEvents lblFTPAddress As System.Windows.Forms.Label
    Friend WithEvents tabSMTP As System.Windows.Forms.TabPage
    Friend WithEvents grpSMTP As System.Windows.Forms.GroupBox
    Friend WithEvents txtSMTPPort As System.Windows.Forms.TextBox
    Friend WithEvents lblSMTPPort As System.Windows.Forms.Label
    Friend WithEvents txtSMTPPassword As System.Windows.Forms.TextBox
    Friend WithEvents lblSMTPPassword As System.Windows.Forms.Label
    Friend WithEvents txtSMTPUsername As System.Windows.Forms.TextBox
    Friend WithEvents lblSMTPUsername As System.Windows.Forms.Label
    Friend WithEvents txtSMTPAddress As System.Windows.Forms.TextBox
    Friend WithEvents lblSMTPAddress As System.Windows.Forms.Label
    Friend WithEvents btnSubmit As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents txtSMTPFrom As System.Windows.Forms.TextBox
    Friend WithEvents lblSMTPFrom As System.Windows.Forms.Label
    Friend WithEvents grpProtocol As System.Windows.Forms.GroupBox
    Friend WithEvents radHTTP As System.Windows.Forms.RadioButton
    Friend WithEvents radFTP As System.Windows.Forms.RadioButton
    Friend WithEvents lblHTTP As System.Windows.Forms.Label
    Friend WithEvents txtHTTP As System.Windows.Forms.TextBox
    Friend WithEvents tabGlobal As System.Windows.Forms.TabPage
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents txtFooter As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents radConSFTP As System.Windows.Forms.RadioButton
    Friend WithEvents radConFTP As System.Windows.Forms.RadioButton
    Friend WithEvents grpSFTP As System.Windows.Forms.GroupBox
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents txtSFTPPPK As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtSFTPHome As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents OpenFD As System.Windows.Forms.OpenFileDialog
    Friend WithEvents txtSFTPPPKPassword As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents grpFTPAdv As System.Windows.Forms.GroupBox
    Friend WithEvents txtFTPHome As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents chkUseMiteRenMailer As System.Windows.Forms.CheckBox

End Class
