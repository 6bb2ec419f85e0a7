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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form1))
        Me.grpStatus = New System.Windows.Forms.GroupBox()
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar()
        Me.lblETA = New System.Windows.Forms.Label()
        Me.lblDur = New System.Windows.Forms.Label()
        Me.lblTransRate = New System.Windows.Forms.Label()
        Me.lblPercent = New System.Windows.Forms.Label()
        Me.lblEmail = New System.Windows.Forms.Label()
        Me.txtFail = New System.Windows.Forms.TextBox()
        Me.grpStatus.SuspendLayout()
        Me.SuspendLayout()
        '
        'grpStatus
        '
        Me.grpStatus.Controls.Add(Me.ProgressBar1)
        Me.grpStatus.Controls.Add(Me.lblETA)
        Me.grpStatus.Controls.Add(Me.lblDur)
        Me.grpStatus.Controls.Add(Me.lblTransRate)
        Me.grpStatus.Controls.Add(Me.lblPercent)
        Me.grpStatus.Location = New System.Drawing.Point(12, 12)
        Me.grpStatus.Name = "grpStatus"
        Me.grpStatus.Size = New System.Drawing.Size(204, 166)
        Me.grpStatus.TabIndex = 3
        Me.grpStatus.TabStop = False
        Me.grpStatus.Text = "Send Status:"
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Location = New System.Drawing.Point(6, 135)
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(191, 23)
        Me.ProgressBar1.TabIndex = 7
        '
        'lblETA
        '
        Me.lblETA.AutoSize = True
        Me.lblETA.Location = New System.Drawing.Point(6, 111)
        Me.lblETA.Name = "lblETA"
        Me.lblETA.Size = New System.Drawing.Size(89, 13)
        Me.lblETA.TabIndex = 6
        Me.lblETA.Text = "Remaining Time: "
        '
        'lblDur
        '
        Me.lblDur.AutoSize = True
        Me.lblDur.Location = New System.Drawing.Point(6, 82)
        Me.lblDur.Name = "lblDur"
        Me.lblDur.Size = New System.Drawing.Size(67, 13)
        Me.lblDur.TabIndex = 5
        Me.lblDur.Text = "Duration: 0 s"
        '
        'lblTransRate
        '
        Me.lblTransRate.AutoSize = True
        Me.lblTransRate.Location = New System.Drawing.Point(6, 55)
        Me.lblTransRate.Name = "lblTransRate"
        Me.lblTransRate.Size = New System.Drawing.Size(131, 13)
        Me.lblTransRate.TabIndex = 4
        Me.lblTransRate.Text = "Avg Transfer Rate: 0 kb/s"
        '
        'lblPercent
        '
        Me.lblPercent.AutoSize = True
        Me.lblPercent.Location = New System.Drawing.Point(6, 28)
        Me.lblPercent.Name = "lblPercent"
        Me.lblPercent.Size = New System.Drawing.Size(71, 13)
        Me.lblPercent.TabIndex = 2
        Me.lblPercent.Text = "Complete: 0%"
        '
        'lblEmail
        '
        Me.lblEmail.AutoSize = True
        Me.lblEmail.Location = New System.Drawing.Point(18, 181)
        Me.lblEmail.Name = "lblEmail"
        Me.lblEmail.Size = New System.Drawing.Size(87, 13)
        Me.lblEmail.TabIndex = 4
        Me.lblEmail.Text = "Sending E-Mail..."
        Me.lblEmail.Visible = False
        '
        'txtFail
        '
        Me.txtFail.Location = New System.Drawing.Point(12, 197)
        Me.txtFail.Multiline = True
        Me.txtFail.Name = "txtFail"
        Me.txtFail.Size = New System.Drawing.Size(204, 131)
        Me.txtFail.TabIndex = 5
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(227, 273)
        Me.Controls.Add(Me.txtFail)
        Me.Controls.Add(Me.lblEmail)
        Me.Controls.Add(Me.grpStatus)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "Form1"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "FTP Send"
        Me.grpStatus.ResumeLayout(False)
        Me.grpStatus.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents grpStatus As System.Windows.Forms.GroupBox
    Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
    Friend WithEvents lblETA As System.Windows.Forms.Label
    Friend WithEvents lblDur As System.Windows.Forms.Label
    Friend WithEvents lblTransRate As System.Windows.Forms.Label
    Friend WithEvents lblPercent As System.Windows.Forms.Label
    Friend WithEvents lblEmail As System.Windows.Forms.Label
    Friend WithEvents txtFail As System.Windows.Forms.TextBox


End Class
