<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmProgress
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmProgress))
        Me.tsMain = New System.Windows.Forms.ToolStrip
        Me.lblHeading = New System.Windows.Forms.ToolStripLabel
        Me.pgbStatus = New System.Windows.Forms.ProgressBar
        Me.lblStatus = New System.Windows.Forms.Label
        Me.lblPercentage = New System.Windows.Forms.Label
        Me.rbnContinue = New System.Windows.Forms.RadioButton
        Me.rbnLogOff = New System.Windows.Forms.RadioButton
        Me.rbnRestart = New System.Windows.Forms.RadioButton
        Me.rbnShutdown = New System.Windows.Forms.RadioButton
        Me.btnOptions = New System.Windows.Forms.Button
        Me.tsMain.SuspendLayout()
        Me.SuspendLayout()
        '
        'tsMain
        '
        Me.tsMain.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.tsMain.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.lblHeading})
        Me.tsMain.Location = New System.Drawing.Point(0, 0)
        Me.tsMain.Name = "tsMain"
        Me.tsMain.Size = New System.Drawing.Size(414, 25)
        Me.tsMain.TabIndex = 0
        Me.tsMain.Text = "ToolStrip1"
        '
        'lblHeading
        '
        Me.lblHeading.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblHeading.Image = CType(resources.GetObject("lblHeading.Image"), System.Drawing.Image)
        Me.lblHeading.Name = "lblHeading"
        Me.lblHeading.Size = New System.Drawing.Size(118, 22)
        Me.lblHeading.Text = "Encrypting files..."
        '
        'pgbStatus
        '
        Me.pgbStatus.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pgbStatus.Location = New System.Drawing.Point(12, 91)
        Me.pgbStatus.Name = "pgbStatus"
        Me.pgbStatus.Size = New System.Drawing.Size(328, 23)
        Me.pgbStatus.TabIndex = 1
        '
        'lblStatus
        '
        Me.lblStatus.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblStatus.AutoEllipsis = True
        Me.lblStatus.Location = New System.Drawing.Point(12, 37)
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.Size = New System.Drawing.Size(390, 51)
        Me.lblStatus.TabIndex = 2
        Me.lblStatus.Text = "Label1"
        '
        'lblPercentage
        '
        Me.lblPercentage.Location = New System.Drawing.Point(346, 91)
        Me.lblPercentage.Name = "lblPercentage"
        Me.lblPercentage.Size = New System.Drawing.Size(56, 23)
        Me.lblPercentage.TabIndex = 4
        Me.lblPercentage.Text = "0.00%"
        Me.lblPercentage.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'rbnContinue
        '
        Me.rbnContinue.AutoSize = True
        Me.rbnContinue.Checked = True
        Me.rbnContinue.Location = New System.Drawing.Point(12, 218)
        Me.rbnContinue.Name = "rbnContinue"
        Me.rbnContinue.Size = New System.Drawing.Size(171, 17)
        Me.rbnContinue.TabIndex = 14
        Me.rbnContinue.TabStop = True
        Me.rbnContinue.Text = "Continue normally when done."
        Me.rbnContinue.UseVisualStyleBackColor = True
        '
        'rbnLogOff
        '
        Me.rbnLogOff.AutoSize = True
        Me.rbnLogOff.Location = New System.Drawing.Point(12, 195)
        Me.rbnLogOff.Name = "rbnLogOff"
        Me.rbnLogOff.Size = New System.Drawing.Size(143, 17)
        Me.rbnLogOff.TabIndex = 13
        Me.rbnLogOff.Text = "Log off user when done."
        Me.rbnLogOff.UseVisualStyleBackColor = True
        '
        'rbnRestart
        '
        Me.rbnRestart.AutoSize = True
        Me.rbnRestart.Location = New System.Drawing.Point(12, 172)
        Me.rbnRestart.Name = "rbnRestart"
        Me.rbnRestart.Size = New System.Drawing.Size(169, 17)
        Me.rbnRestart.TabIndex = 12
        Me.rbnRestart.Text = "Restart computer when done."
        Me.rbnRestart.UseVisualStyleBackColor = True
        '
        'rbnShutdown
        '
        Me.rbnShutdown.AutoSize = True
        Me.rbnShutdown.Location = New System.Drawing.Point(12, 149)
        Me.rbnShutdown.Name = "rbnShutdown"
        Me.rbnShutdown.Size = New System.Drawing.Size(184, 17)
        Me.rbnShutdown.TabIndex = 11
        Me.rbnShutdown.Text = "Shutdown computer when  done."
        Me.rbnShutdown.UseVisualStyleBackColor = True
        '
        'btnOptions
        '
        Me.btnOptions.Image = CType(resources.GetObject("btnOptions.Image"), System.Drawing.Image)
        Me.btnOptions.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnOptions.Location = New System.Drawing.Point(12, 120)
        Me.btnOptions.Name = "btnOptions"
        Me.btnOptions.Size = New System.Drawing.Size(79, 23)
        Me.btnOptions.TabIndex = 15
        Me.btnOptions.Text = "Options..."
        Me.btnOptions.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnOptions.UseVisualStyleBackColor = True
        '
        'frmProgress
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(414, 149)
        Me.Controls.Add(Me.btnOptions)
        Me.Controls.Add(Me.rbnContinue)
        Me.Controls.Add(Me.rbnLogOff)
        Me.Controls.Add(Me.rbnRestart)
        Me.Controls.Add(Me.rbnShutdown)
        Me.Controls.Add(Me.lblPercentage)
        Me.Controls.Add(Me.lblStatus)
        Me.Controls.Add(Me.pgbStatus)
        Me.Controls.Add(Me.tsMain)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "frmProgress"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "FileBarricader™ 2007 - DriveBarricader™"
        Me.tsMain.ResumeLayout(False)
        Me.tsMain.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents tsMain As System.Windows.Forms.ToolStrip
    Friend WithEvents lblHeading As System.Windows.Forms.ToolStripLabel
    Friend WithEvents pgbStatus As System.Windows.Forms.ProgressBar
    Friend WithEvents lblStatus As System.Windows.Forms.Label
    Friend WithEvents lblPercentage As System.Windows.Forms.Label
    Friend WithEvents rbnContinue As System.Windows.Forms.RadioButton
    Friend WithEvents rbnLogOff As System.Windows.Forms.RadioButton
    Friend WithEvents rbnRestart As System.Windows.Forms.RadioButton
    Friend WithEvents rbnShutdown As System.Windows.Forms.RadioButton
    Friend WithEvents btnOptions As System.Windows.Forms.Button
End Class
