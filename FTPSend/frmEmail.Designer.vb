<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmEmail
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmEmail))
        Me.grp1 = New System.Windows.Forms.GroupBox()
        Me.txtSubject = New System.Windows.Forms.TextBox()
        Me.lblSubject = New System.Windows.Forms.Label()
        Me.txtFrom = New System.Windows.Forms.TextBox()
        Me.lblFrom = New System.Windows.Forms.Label()
        Me.txtTo = New System.Windows.Forms.TextBox()
        Me.lblTo = New System.Windows.Forms.Label()
        Me.grp3 = New System.Windows.Forms.GroupBox()
        Me.txtBody = New System.Windows.Forms.TextBox()
        Me.btnSend = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.grp4 = New System.Windows.Forms.GroupBox()
        Me.txtMyFooter = New System.Windows.Forms.TextBox()
        Me.grp5 = New System.Windows.Forms.GroupBox()
        Me.txtGlobalFooter = New System.Windows.Forms.TextBox()
        Me.btnSave = New System.Windows.Forms.Button()
        Me.chkEmailCopy = New System.Windows.Forms.CheckBox()
        Me.grp1.SuspendLayout()
        Me.grp3.SuspendLayout()
        Me.grp4.SuspendLayout()
        Me.grp5.SuspendLayout()
        Me.SuspendLayout()
        '
        'grp1
        '
        Me.grp1.Controls.Add(Me.txtSubject)
        Me.grp1.Controls.Add(Me.lblSubject)
        Me.grp1.Controls.Add(Me.txtFrom)
        Me.grp1.Controls.Add(Me.lblFrom)
        Me.grp1.Controls.Add(Me.txtTo)
        Me.grp1.Controls.Add(Me.lblTo)
        Me.grp1.Location = New System.Drawing.Point(13, 12)
        Me.grp1.Name = "grp1"
        Me.grp1.Size = New System.Drawing.Size(640, 102)
        Me.grp1.TabIndex = 6
        Me.grp1.TabStop = False
        '
        'txtSubject
        '
        Me.txtSubject.Location = New System.Drawing.Point(58, 71)
        Me.txtSubject.Name = "txtSubject"
        Me.txtSubject.Size = New System.Drawing.Size(565, 20)
        Me.txtSubject.TabIndex = 17
        '
        'lblSubject
        '
        Me.lblSubject.AutoSize = True
        Me.lblSubject.Location = New System.Drawing.Point(6, 74)
        Me.lblSubject.Name = "lblSubject"
        Me.lblSubject.Size = New System.Drawing.Size(46, 13)
        Me.lblSubject.TabIndex = 16
        Me.lblSubject.Text = "Subject:"
        '
        'txtFrom
        '
        Me.txtFrom.Location = New System.Drawing.Point(58, 45)
        Me.txtFrom.Name = "txtFrom"
        Me.txtFrom.Size = New System.Drawing.Size(565, 20)
        Me.txtFrom.TabIndex = 9
        '
        'lblFrom
        '
        Me.lblFrom.AutoSize = True
        Me.lblFrom.Location = New System.Drawing.Point(19, 48)
        Me.lblFrom.Name = "lblFrom"
        Me.lblFrom.Size = New System.Drawing.Size(33, 13)
        Me.lblFrom.TabIndex = 8
        Me.lblFrom.Text = "From:"
        '
        'txtTo
        '
        Me.txtTo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTo.Location = New System.Drawing.Point(58, 19)
        Me.txtTo.Name = "txtTo"
        Me.txtTo.Size = New System.Drawing.Size(565, 20)
        Me.txtTo.TabIndex = 7
        '
        'lblTo
        '
        Me.lblTo.AutoSize = True
        Me.lblTo.Location = New System.Drawing.Point(29, 22)
        Me.lblTo.Name = "lblTo"
        Me.lblTo.Size = New System.Drawing.Size(23, 13)
        Me.lblTo.TabIndex = 6
        Me.lblTo.Text = "To:"
        '
        'grp3
        '
        Me.grp3.Controls.Add(Me.txtBody)
        Me.grp3.Location = New System.Drawing.Point(13, 120)
        Me.grp3.Name = "grp3"
        Me.grp3.Size = New System.Drawing.Size(640, 120)
        Me.grp3.TabIndex = 15
        Me.grp3.TabStop = False
        Me.grp3.Text = "Message"
        '
        'txtBody
        '
        Me.txtBody.Location = New System.Drawing.Point(15, 16)
        Me.txtBody.Multiline = True
        Me.txtBody.Name = "txtBody"
        Me.txtBody.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtBody.Size = New System.Drawing.Size(611, 88)
        Me.txtBody.TabIndex = 1
        '
        'btnSend
        '
        Me.btnSend.Location = New System.Drawing.Point(487, 504)
        Me.btnSend.Name = "btnSend"
        Me.btnSend.Size = New System.Drawing.Size(75, 23)
        Me.btnSend.TabIndex = 16
        Me.btnSend.Text = "Send"
        Me.btnSend.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.Location = New System.Drawing.Point(577, 504)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 17
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'grp4
        '
        Me.grp4.Controls.Add(Me.txtMyFooter)
        Me.grp4.Location = New System.Drawing.Point(13, 246)
        Me.grp4.Name = "grp4"
        Me.grp4.Size = New System.Drawing.Size(640, 120)
        Me.grp4.TabIndex = 18
        Me.grp4.TabStop = False
        Me.grp4.Text = "My Footer"
        '
        'txtMyFooter
        '
        Me.txtMyFooter.Location = New System.Drawing.Point(12, 19)
        Me.txtMyFooter.Multiline = True
        Me.txtMyFooter.Name = "txtMyFooter"
        Me.txtMyFooter.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtMyFooter.Size = New System.Drawing.Size(611, 88)
        Me.txtMyFooter.TabIndex = 0
        '
        'grp5
        '
        Me.grp5.Controls.Add(Me.txtGlobalFooter)
        Me.grp5.Location = New System.Drawing.Point(12, 372)
        Me.grp5.Name = "grp5"
        Me.grp5.Size = New System.Drawing.Size(640, 120)
        Me.grp5.TabIndex = 19
        Me.grp5.TabStop = False
        Me.grp5.Text = "Global Footer"
        '
        'txtGlobalFooter
        '
        Me.txtGlobalFooter.Location = New System.Drawing.Point(12, 19)
        Me.txtGlobalFooter.Multiline = True
        Me.txtGlobalFooter.Name = "txtGlobalFooter"
        Me.txtGlobalFooter.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtGlobalFooter.Size = New System.Drawing.Size(611, 88)
        Me.txtGlobalFooter.TabIndex = 0
        '
        'btnSave
        '
        Me.btnSave.Enabled = False
        Me.btnSave.Location = New System.Drawing.Point(13, 504)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(129, 23)
        Me.btnSave.TabIndex = 20
        Me.btnSave.Text = "Save My Info"
        Me.btnSave.UseVisualStyleBackColor = True
        '
        'chkEmailCopy
        '
        Me.chkEmailCopy.AutoSize = True
        Me.chkEmailCopy.Location = New System.Drawing.Point(315, 508)
        Me.chkEmailCopy.Name = "chkEmailCopy"
        Me.chkEmailCopy.Size = New System.Drawing.Size(166, 17)
        Me.chkEmailCopy.TabIndex = 22
        Me.chkEmailCopy.Text = "Send me a copy of this E-Mail"
        Me.chkEmailCopy.UseVisualStyleBackColor = True
        '
        'frmEmail
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSize = True
        Me.ClientSize = New System.Drawing.Size(665, 533)
        Me.Controls.Add(Me.chkEmailCopy)
        Me.Controls.Add(Me.btnSave)
        Me.Controls.Add(Me.grp5)
        Me.Controls.Add(Me.grp4)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnSend)
        Me.Controls.Add(Me.grp3)
        Me.Controls.Add(Me.grp1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "frmEmail"
        Me.Text = "FTPSend E-Mail"
        Me.grp1.ResumeLayout(False)
        Me.grp1.PerformLayout()
        Me.grp3.ResumeLayout(False)
        Me.grp3.PerformLayout()
        Me.grp4.ResumeLayout(False)
        Me.grp4.PerformLayout()
        Me.grp5.ResumeLayout(False)
        Me.grp5.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents grp1 As System.Windows.Forms.GroupBox
    Friend WithEvents txtFrom As System.Windows.Forms.TextBox
    Friend WithEvents lblFrom As System.Windows.Forms.Label
    Friend WithEvents txtTo As System.Windows.Forms.TextBox
    Friend WithEvents lblTo As System.Windows.Forms.Label
    Friend WithEvents grp3 As System.Windows.Forms.GroupBox
    Friend WithEvents btnSend As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents grp4 As System.Windows.Forms.GroupBox
    Friend WithEvents txtMyFooter As System.Windows.Forms.TextBox
    Friend WithEvents grp5 As System.Windows.Forms.GroupBox
    Friend WithEvents txtGlobalFooter As System.Windows.Forms.TextBox
    Friend WithEvents btnSave As System.Windows.Forms.Button
    Friend WithEvents txtSubject As System.Windows.Forms.TextBox
    Friend WithEvents lblSubject As System.Windows.Forms.Label
    Friend WithEvents txtBody As System.Windows.Forms.TextBox
    Friend WithEvents chkEmailCopy As System.Windows.Forms.CheckBox
End Class
