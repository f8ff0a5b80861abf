<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmShutdown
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmShutdown))
        Me.tsMain = New System.Windows.Forms.ToolStrip
        Me.lblHeading = New System.Windows.Forms.ToolStripLabel
        Me.rbnFinishLogOff = New System.Windows.Forms.RadioButton
        Me.rbnFinishRestart = New System.Windows.Forms.RadioButton
        Me.rbnFinishShutdown = New System.Windows.Forms.RadioButton
        Me.rbnLogOff = New System.Windows.Forms.RadioButton
        Me.rbnRestart = New System.Windows.Forms.RadioButton
        Me.rbnShutdown = New System.Windows.Forms.RadioButton
        Me.btnOK = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.rbnProcessOnly = New System.Windows.Forms.RadioButton
        Me.rbnCloseOnly = New System.Windows.Forms.RadioButton
        Me.tsMain.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'tsMain
        '
        Me.tsMain.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.tsMain.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.lblHeading})
        Me.tsMain.Location = New System.Drawing.Point(0, 0)
        Me.tsMain.Name = "tsMain"
        Me.tsMain.Size = New System.Drawing.Size(557, 25)
        Me.tsMain.TabIndex = 1
        Me.tsMain.Text = "ToolStrip1"
        '
        'lblHeading
        '
        Me.lblHeading.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblHeading.Image = CType(resources.GetObject("lblHeading.Image"), System.Drawing.Image)
        Me.lblHeading.Name = "lblHeading"
        Me.lblHeading.Size = New System.Drawing.Size(227, 22)
        Me.lblHeading.Text = "Shutdown or restart your computer."
        '
        'rbnFinishLogOff
        '
        Me.rbnFinishLogOff.AutoSize = True
        Me.rbnFinishLogOff.Location = New System.Drawing.Point(6, 66)
        Me.rbnFinishLogOff.Name = "rbnFinishLogOff"
        Me.rbnFinishLogOff.Size = New System.Drawing.Size(271, 17)
        Me.rbnFinishLogOff.TabIndex = 13
        Me.rbnFinishLogOff.Text = "Finish processing then log off the user when  done."
        Me.rbnFinishLogOff.UseVisualStyleBackColor = True
        '
        'rbnFinishRestart
        '
        Me.rbnFinishRestart.AutoSize = True
        Me.rbnFinishRestart.Location = New System.Drawing.Point(6, 43)
        Me.rbnFinishRestart.Name = "rbnFinishRestart"
        Me.rbnFinishRestart.Size = New System.Drawing.Size(297, 17)
        Me.rbnFinishRestart.TabIndex = 12
        Me.rbnFinishRestart.Text = "Finish processing then restart the computer when  done."
        Me.rbnFinishRestart.UseVisualStyleBackColor = True
        '
        'rbnFinishShutdown
        '
        Me.rbnFinishShutdown.AutoSize = True
        Me.rbnFinishShutdown.Location = New System.Drawing.Point(6, 20)
        Me.rbnFinishShutdown.Name = "rbnFinishShutdown"
        Me.rbnFinishShutdown.Size = New System.Drawing.Size(311, 17)
        Me.rbnFinishShutdown.TabIndex = 11
        Me.rbnFinishShutdown.Text = "Finish processing then shutdown the computer when  done."
        Me.rbnFinishShutdown.UseVisualStyleBackColor = True
        '
        'rbnLogOff
        '
        Me.rbnLogOff.AutoSize = True
        Me.rbnLogOff.Location = New System.Drawing.Point(6, 135)
        Me.rbnLogOff.Name = "rbnLogOff"
        Me.rbnLogOff.Size = New System.Drawing.Size(242, 17)
        Me.rbnLogOff.TabIndex = 16
        Me.rbnLogOff.Text = "Log off the user without processing any files."
        Me.rbnLogOff.UseVisualStyleBackColor = True
        '
        'rbnRestart
        '
        Me.rbnRestart.AutoSize = True
        Me.rbnRestart.Location = New System.Drawing.Point(6, 112)
        Me.rbnRestart.Name = "rbnRestart"
        Me.rbnRestart.Size = New System.Drawing.Size(268, 17)
        Me.rbnRestart.TabIndex = 15
        Me.rbnRestart.Text = "Restart the computer without processing any files."
        Me.rbnRestart.UseVisualStyleBackColor = True
        '
        'rbnShutdown
        '
        Me.rbnShutdown.AutoSize = True
        Me.rbnShutdown.Location = New System.Drawing.Point(6, 89)
        Me.rbnShutdown.Name = "rbnShutdown"
        Me.rbnShutdown.Size = New System.Drawing.Size(280, 17)
        Me.rbnShutdown.TabIndex = 14
        Me.rbnShutdown.Text = "Shutdown the computer without processing any files."
        Me.rbnShutdown.UseVisualStyleBackColor = True
        '
        'btnOK
        '
        Me.btnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOK.Location = New System.Drawing.Point(389, 251)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 23)
        Me.btnOK.TabIndex = 17
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(470, 251)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 18
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.Controls.Add(Me.rbnCloseOnly)
        Me.GroupBox1.Controls.Add(Me.rbnProcessOnly)
        Me.GroupBox1.Controls.Add(Me.rbnFinishShutdown)
        Me.GroupBox1.Controls.Add(Me.rbnFinishRestart)
        Me.GroupBox1.Controls.Add(Me.rbnFinishLogOff)
        Me.GroupBox1.Controls.Add(Me.rbnLogOff)
        Me.GroupBox1.Controls.Add(Me.rbnShutdown)
        Me.GroupBox1.Controls.Add(Me.rbnRestart)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 28)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(533, 209)
        Me.GroupBox1.TabIndex = 19
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Some files in your Barricaded Drives still have to be processed. Please select an" & _
            " option from the list below:"
        '
        'rbnProcessOnly
        '
        Me.rbnProcessOnly.AutoSize = True
        Me.rbnProcessOnly.Checked = True
        Me.rbnProcessOnly.Location = New System.Drawing.Point(6, 181)
        Me.rbnProcessOnly.Name = "rbnProcessOnly"
        Me.rbnProcessOnly.Size = New System.Drawing.Size(228, 17)
        Me.rbnProcessOnly.TabIndex = 17
        Me.rbnProcessOnly.Text = "Process the files and close the application."
        Me.rbnProcessOnly.UseVisualStyleBackColor = True
        '
        'rbnCloseOnly
        '
        Me.rbnCloseOnly.AutoSize = True
        Me.rbnCloseOnly.Location = New System.Drawing.Point(6, 158)
        Me.rbnCloseOnly.Name = "rbnCloseOnly"
        Me.rbnCloseOnly.Size = New System.Drawing.Size(149, 17)
        Me.rbnCloseOnly.TabIndex = 18
        Me.rbnCloseOnly.Text = "Just close the application."
        Me.rbnCloseOnly.UseVisualStyleBackColor = True
        '
        'frmShutdown
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(557, 286)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.tsMain)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmShutdown"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "FileBarricader™ 2007 - DriveBarricader™"
        Me.TopMost = True
        Me.tsMain.ResumeLayout(False)
        Me.tsMain.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents tsMain As System.Windows.Forms.ToolStrip
    Friend WithEvents lblHeading As System.Windows.Forms.ToolStripLabel
    Friend WithEvents rbnFinishLogOff As System.Windows.Forms.RadioButton
    Friend WithEvents rbnFinishRestart As System.Windows.Forms.RadioButton
    Friend WithEvents rbnFinishShutdown As System.Windows.Forms.RadioButton
    Friend WithEvents rbnLogOff As System.Windows.Forms.RadioButton
    Friend WithEvents rbnRestart As System.Windows.Forms.RadioButton
    Friend WithEvents rbnShutdown As System.Windows.Forms.RadioButton
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents rbnProcessOnly As System.Windows.Forms.RadioButton
    Friend WithEvents rbnCloseOnly As System.Windows.Forms.RadioButton

End Class
