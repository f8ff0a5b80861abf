<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCreateSelfDecryptor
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmCreateSelfDecryptor))
        Me.tsMain = New System.Windows.Forms.ToolStrip
        Me.lblHeading = New System.Windows.Forms.ToolStripLabel
        Me.lblDonation = New System.Windows.Forms.ToolStripLabel
        Me.lblURL = New System.Windows.Forms.ToolStripLabel
        Me.btnCancelClose = New System.Windows.Forms.Button
        Me.lblProgress = New System.Windows.Forms.Label
        Me.pgbProgress = New System.Windows.Forms.ProgressBar
        Me.tsMain.SuspendLayout()
        Me.SuspendLayout()
        '
        'tsMain
        '
        Me.tsMain.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.tsMain.ImageScalingSize = New System.Drawing.Size(32, 32)
        Me.tsMain.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.lblHeading, Me.lblDonation, Me.lblURL})
        Me.tsMain.Location = New System.Drawing.Point(0, 0)
        Me.tsMain.Name = "tsMain"
        Me.tsMain.Size = New System.Drawing.Size(581, 35)
        Me.tsMain.TabIndex = 5
        Me.tsMain.Text = "ToolStrip1"
        '
        'lblHeading
        '
        Me.lblHeading.Font = New System.Drawing.Font("Tahoma", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblHeading.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblHeading.Image = CType(resources.GetObject("lblHeading.Image"), System.Drawing.Image)
        Me.lblHeading.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblHeading.Name = "lblHeading"
        Me.lblHeading.Overflow = System.Windows.Forms.ToolStripItemOverflow.Never
        Me.lblHeading.Size = New System.Drawing.Size(377, 32)
        Me.lblHeading.Text = "Creating self decrypting EXE file"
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
        Me.lblDonation.Size = New System.Drawing.Size(104, 32)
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
        Me.lblURL.Text = "Visit http://www.tormerix.com!"
        '
        'btnCancelClose
        '
        Me.btnCancelClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancelClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancelClose.Location = New System.Drawing.Point(494, 112)
        Me.btnCancelClose.Name = "btnCancelClose"
        Me.btnCancelClose.Size = New System.Drawing.Size(75, 23)
        Me.btnCancelClose.TabIndex = 6
        Me.btnCancelClose.Text = "Cancel"
        Me.btnCancelClose.UseVisualStyleBackColor = True
        '
        'lblProgress
        '
        Me.lblProgress.AutoEllipsis = True
        Me.lblProgress.Location = New System.Drawing.Point(12, 45)
        Me.lblProgress.Name = "lblProgress"
        Me.lblProgress.Size = New System.Drawing.Size(557, 30)
        Me.lblProgress.TabIndex = 7
        '
        'pgbProgress
        '
        Me.pgbProgress.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pgbProgress.Location = New System.Drawing.Point(12, 78)
        Me.pgbProgress.Name = "pgbProgress"
        Me.pgbProgress.Size = New System.Drawing.Size(557, 23)
        Me.pgbProgress.TabIndex = 8
        '
        'frmCreateSelfDecryptor
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancelClose
        Me.ClientSize = New System.Drawing.Size(581, 147)
        Me.Controls.Add(Me.pgbProgress)
        Me.Controls.Add(Me.lblProgress)
        Me.Controls.Add(Me.btnCancelClose)
        Me.Controls.Add(Me.tsMain)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmCreateSelfDecryptor"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "FileBarricader™ 2007"
        Me.tsMain.ResumeLayout(False)
        Me.tsMain.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents tsMain As System.Windows.Forms.ToolStrip
    Friend WithEvents lblHeading As System.Windows.Forms.ToolStripLabel
    Friend WithEvents lblURL As System.Windows.Forms.ToolStripLabel
    Friend WithEvents btnCancelClose As System.Windows.Forms.Button
    Friend WithEvents lblProgress As System.Windows.Forms.Label
    Friend WithEvents pgbProgress As System.Windows.Forms.ProgressBar
    Friend WithEvents lblDonation As System.Windows.Forms.ToolStripLabel
End Class
