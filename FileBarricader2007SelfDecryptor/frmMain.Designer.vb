<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMain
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
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        Me.grpSecurity = New System.Windows.Forms.GroupBox
        Me.txtPassword = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.btnCancel = New System.Windows.Forms.Button
        Me.btnOK = New System.Windows.Forms.Button
        Me.tsMain = New System.Windows.Forms.ToolStrip
        Me.lblHeading = New System.Windows.Forms.ToolStripLabel
        Me.lblDonation = New System.Windows.Forms.ToolStripLabel
        Me.lblURL = New System.Windows.Forms.ToolStripLabel
        Me.tsbAbout = New System.Windows.Forms.ToolStripButton
        Me.tabMain = New System.Windows.Forms.TabControl
        Me.tbpOptions = New System.Windows.Forms.TabPage
        Me.tbpProgress = New System.Windows.Forms.TabPage
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.picFileInfoProgress = New System.Windows.Forms.PictureBox
        Me.lblFileInfoProgress = New System.Windows.Forms.Label
        Me.pgbProgress = New System.Windows.Forms.ProgressBar
        Me.lblProgress = New System.Windows.Forms.Label
        Me.notifyIcon = New System.Windows.Forms.NotifyIcon(Me.components)
        Me.btnRunInBackground = New System.Windows.Forms.Button
        Me.grpSecurity.SuspendLayout()
        Me.tsMain.SuspendLayout()
        Me.tabMain.SuspendLayout()
        Me.tbpOptions.SuspendLayout()
        Me.tbpProgress.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        CType(Me.picFileInfoProgress, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'grpSecurity
        '
        Me.grpSecurity.Controls.Add(Me.txtPassword)
        Me.grpSecurity.Controls.Add(Me.Label2)
        Me.grpSecurity.Dock = System.Windows.Forms.DockStyle.Top
        Me.grpSecurity.Location = New System.Drawing.Point(3, 3)
        Me.grpSecurity.Name = "grpSecurity"
        Me.grpSecurity.Size = New System.Drawing.Size(551, 43)
        Me.grpSecurity.TabIndex = 0
        Me.grpSecurity.TabStop = False
        Me.grpSecurity.Text = "Security:"
        '
        'txtPassword
        '
        Me.txtPassword.Location = New System.Drawing.Point(108, 14)
        Me.txtPassword.Name = "txtPassword"
        Me.txtPassword.Size = New System.Drawing.Size(206, 21)
        Me.txtPassword.TabIndex = 0
        Me.txtPassword.UseSystemPasswordChar = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(6, 17)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(57, 13)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Password:"
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(478, 274)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 2
        Me.btnCancel.Text = "Close"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnOK
        '
        Me.btnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOK.Enabled = False
        Me.btnOK.Location = New System.Drawing.Point(397, 274)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 23)
        Me.btnOK.TabIndex = 1
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'tsMain
        '
        Me.tsMain.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.tsMain.ImageScalingSize = New System.Drawing.Size(32, 32)
        Me.tsMain.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.lblHeading, Me.lblDonation, Me.lblURL, Me.tsbAbout})
        Me.tsMain.Location = New System.Drawing.Point(0, 0)
        Me.tsMain.Name = "tsMain"
        Me.tsMain.Size = New System.Drawing.Size(565, 36)
        Me.tsMain.TabIndex = 4
        Me.tsMain.Text = "ToolStrip1"
        '
        'lblHeading
        '
        Me.lblHeading.Font = New System.Drawing.Font("Tahoma", 20.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblHeading.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblHeading.Image = CType(resources.GetObject("lblHeading.Image"), System.Drawing.Image)
        Me.lblHeading.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblHeading.Name = "lblHeading"
        Me.lblHeading.Overflow = System.Windows.Forms.ToolStripItemOverflow.Never
        Me.lblHeading.Size = New System.Drawing.Size(304, 33)
        Me.lblHeading.Text = "Decryption options"
        Me.lblHeading.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblDonation
        '
        Me.lblDonation.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.lblDonation.AutoToolTip = True
        Me.lblDonation.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.lblDonation.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDonation.IsLink = True
        Me.lblDonation.Name = "lblDonation"
        Me.lblDonation.Size = New System.Drawing.Size(104, 33)
        Me.lblDonation.Text = "Make a donation!"
        '
        'lblURL
        '
        Me.lblURL.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.lblURL.AutoToolTip = True
        Me.lblURL.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblURL.IsLink = True
        Me.lblURL.Name = "lblURL"
        Me.lblURL.Overflow = System.Windows.Forms.ToolStripItemOverflow.Always
        Me.lblURL.Size = New System.Drawing.Size(177, 13)
        Me.lblURL.Text = "Visit http://www.vendor.example!"
        '
        'tsbAbout
        '
        Me.tsbAbout.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.tsbAbout.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tsbAbout.Image = CType(resources.GetObject("tsbAbout.Image"), System.Drawing.Image)
        Me.tsbAbout.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbAbout.Name = "tsbAbout"
        Me.tsbAbout.Overflow = System.Windows.Forms.ToolStripItemOverflow.Always
        Me.tsbAbout.Size = New System.Drawing.Size(145, 17)
        Me.tsbAbout.Text = "About FileBarricader™ 2007"
        '
        'tabMain
        '
        Me.tabMain.Controls.Add(Me.tbpOptions)
        Me.tabMain.Controls.Add(Me.tbpProgress)
        Me.tabMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tabMain.Location = New System.Drawing.Point(0, 36)
        Me.tabMain.Multiline = True
        Me.tabMain.Name = "tabMain"
        Me.tabMain.SelectedIndex = 0
        Me.tabMain.Size = New System.Drawing.Size(565, 273)
        Me.tabMain.TabIndex = 0
        '
        'tbpOptions
        '
        Me.tbpOptions.Controls.Add(Me.grpSecurity)
        Me.tbpOptions.Location = New System.Drawing.Point(4, 22)
        Me.tbpOptions.Name = "tbpOptions"
        Me.tbpOptions.Padding = New System.Windows.Forms.Padding(3)
        Me.tbpOptions.Size = New System.Drawing.Size(557, 247)
        Me.tbpOptions.TabIndex = 0
        Me.tbpOptions.Text = "Options"
        Me.tbpOptions.UseVisualStyleBackColor = True
        '
        'tbpProgress
        '
        Me.tbpProgress.Controls.Add(Me.GroupBox1)
        Me.tbpProgress.Controls.Add(Me.pgbProgress)
        Me.tbpProgress.Controls.Add(Me.lblProgress)
        Me.tbpProgress.Location = New System.Drawing.Point(4, 22)
        Me.tbpProgress.Name = "tbpProgress"
        Me.tbpProgress.Size = New System.Drawing.Size(557, 247)
        Me.tbpProgress.TabIndex = 2
        Me.tbpProgress.Text = "Progress"
        Me.tbpProgress.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.Controls.Add(Me.picFileInfoProgress)
        Me.GroupBox1.Controls.Add(Me.lblFileInfoProgress)
        Me.GroupBox1.Location = New System.Drawing.Point(8, 71)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(541, 109)
        Me.GroupBox1.TabIndex = 2
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "File/folder information:"
        '
        'picFileInfoProgress
        '
        Me.picFileInfoProgress.Location = New System.Drawing.Point(20, 41)
        Me.picFileInfoProgress.Name = "picFileInfoProgress"
        Me.picFileInfoProgress.Size = New System.Drawing.Size(32, 32)
        Me.picFileInfoProgress.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.picFileInfoProgress.TabIndex = 0
        Me.picFileInfoProgress.TabStop = False
        '
        'lblFileInfoProgress
        '
        Me.lblFileInfoProgress.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblFileInfoProgress.AutoEllipsis = True
        Me.lblFileInfoProgress.Font = New System.Drawing.Font("Courier New", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFileInfoProgress.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblFileInfoProgress.Location = New System.Drawing.Point(58, 17)
        Me.lblFileInfoProgress.Name = "lblFileInfoProgress"
        Me.lblFileInfoProgress.Size = New System.Drawing.Size(477, 89)
        Me.lblFileInfoProgress.TabIndex = 1
        Me.lblFileInfoProgress.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'pgbProgress
        '
        Me.pgbProgress.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pgbProgress.Location = New System.Drawing.Point(8, 42)
        Me.pgbProgress.Name = "pgbProgress"
        Me.pgbProgress.Size = New System.Drawing.Size(541, 23)
        Me.pgbProgress.TabIndex = 1
        '
        'lblProgress
        '
        Me.lblProgress.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblProgress.AutoEllipsis = True
        Me.lblProgress.Location = New System.Drawing.Point(5, 9)
        Me.lblProgress.Name = "lblProgress"
        Me.lblProgress.Size = New System.Drawing.Size(544, 30)
        Me.lblProgress.TabIndex = 0
        '
        'notifyIcon
        '
        Me.notifyIcon.BalloonTipIcon = System.Windows.Forms.ToolTipIcon.Info
        Me.notifyIcon.BalloonTipText = "FileBarricader 2007 is processing in the background." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "To return to normal processing double click this icon."
        Me.notifyIcon.BalloonTipTitle = "FileBarricader 2007"
        Me.notifyIcon.Icon = CType(resources.GetObject("notifyIcon.Icon"), System.Drawing.Icon)
        Me.notifyIcon.Text = "FileBarricader™ 2007."
        '
        'btnRunInBackground
        '
        Me.btnRunInBackground.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnRunInBackground.Enabled = False
        Me.btnRunInBackground.Location = New System.Drawing.Point(397, 246)
        Me.btnRunInBackground.Name = "btnRunInBackground"
        Me.btnRunInBackground.Size = New System.Drawing.Size(155, 23)
        Me.btnRunInBackground.TabIndex = 6
        Me.btnRunInBackground.Text = "Run in background"
        Me.btnRunInBackground.UseVisualStyleBackColor = True
        '
        'frmMain
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(565, 309)
        Me.Controls.Add(Me.btnRunInBackground)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.tabMain)
        Me.Controls.Add(Me.tsMain)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "frmMain"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "FileBarricader™ 2007"
        Me.grpSecurity.ResumeLayout(False)
        Me.grpSecurity.PerformLayout()
        Me.tsMain.ResumeLayout(False)
        Me.tsMain.PerformLayout()
        Me.tabMain.ResumeLayout(False)
        Me.tbpOptions.ResumeLayout(False)
        Me.tbpProgress.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        CType(Me.picFileInfoProgress, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents grpSecurity As System.Windows.Forms.GroupBox
    Friend WithEvents txtPassword As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents tsMain As System.Windows.Forms.ToolStrip
    Friend WithEvents lblHeading As System.Windows.Forms.ToolStripLabel
    Friend WithEvents lblURL As System.Windows.Forms.ToolStripLabel
    Friend WithEvents tabMain As System.Windows.Forms.TabControl
    Friend WithEvents tbpOptions As System.Windows.Forms.TabPage
    Friend WithEvents tbpProgress As System.Windows.Forms.TabPage
    Friend WithEvents pgbProgress As System.Windows.Forms.ProgressBar
    Friend WithEvents lblProgress As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents picFileInfoProgress As System.Windows.Forms.PictureBox
    Friend WithEvents lblFileInfoProgress As System.Windows.Forms.Label
    Friend WithEvents tsbAbout As System.Windows.Forms.ToolStripButton
    Friend WithEvents lblDonation As System.Windows.Forms.ToolStripLabel
    Friend WithEvents notifyIcon As System.Windows.Forms.NotifyIcon
    Friend WithEvents btnRunInBackground As System.Windows.Forms.Button

End Class
