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
        Me.txtConfirmPassword = New System.Windows.Forms.TextBox
        Me.txtPassword = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.lblConfirmPassword = New System.Windows.Forms.Label
        Me.grpOtherOptions = New System.Windows.Forms.GroupBox
        Me.chkOverwriteExisting = New System.Windows.Forms.CheckBox
        Me.chkResetAttributes = New System.Windows.Forms.CheckBox
        Me.chkDeleteFiles = New System.Windows.Forms.CheckBox
        Me.btnCancel = New System.Windows.Forms.Button
        Me.btnOK = New System.Windows.Forms.Button
        Me.tsMain = New System.Windows.Forms.ToolStrip
        Me.lblHeading = New System.Windows.Forms.ToolStripLabel
        Me.lblDonation = New System.Windows.Forms.ToolStripLabel
        Me.lblURL = New System.Windows.Forms.ToolStripLabel
        Me.tsbAbout = New System.Windows.Forms.ToolStripButton
        Me.tabMain = New System.Windows.Forms.TabControl
        Me.tbpFiles = New System.Windows.Forms.TabPage
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.lblFileInformation = New System.Windows.Forms.Label
        Me.picFileIcon = New System.Windows.Forms.PictureBox
        Me.tvwFiles = New System.Windows.Forms.TreeView
        Me.lblFileLoadStatus = New System.Windows.Forms.Label
        Me.chkIncludeHiddenAndSystemFiles = New System.Windows.Forms.CheckBox
        Me.tbpOtherOptions = New System.Windows.Forms.TabPage
        Me.tbpProgress = New System.Windows.Forms.TabPage
        Me.rbnRestart = New System.Windows.Forms.RadioButton
        Me.rbnShutdown = New System.Windows.Forms.RadioButton
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.lvwErrors = New System.Windows.Forms.ListView
        Me.ColumnHeader1 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader2 = New System.Windows.Forms.ColumnHeader
        Me.pgbTotalProgress = New System.Windows.Forms.ProgressBar
        Me.lblTotalProgress = New System.Windows.Forms.Label
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.picFileInfoProgress = New System.Windows.Forms.PictureBox
        Me.lblFileInfoProgress = New System.Windows.Forms.Label
        Me.pgbProgress = New System.Windows.Forms.ProgressBar
        Me.lblProgress = New System.Windows.Forms.Label
        Me.notifyIcon = New System.Windows.Forms.NotifyIcon(Me.components)
        Me.btnRunInBackground = New System.Windows.Forms.Button
        Me.rbnLogOff = New System.Windows.Forms.RadioButton
        Me.rbnContinue = New System.Windows.Forms.RadioButton
        Me.grpSecurity.SuspendLayout()
        Me.grpOtherOptions.SuspendLayout()
        Me.tsMain.SuspendLayout()
        Me.tabMain.SuspendLayout()
        Me.tbpFiles.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        CType(Me.picFileIcon, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tbpOtherOptions.SuspendLayout()
        Me.tbpProgress.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        CType(Me.picFileInfoProgress, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'grpSecurity
        '
        Me.grpSecurity.Controls.Add(Me.txtConfirmPassword)
        Me.grpSecurity.Controls.Add(Me.txtPassword)
        Me.grpSecurity.Controls.Add(Me.Label2)
        Me.grpSecurity.Controls.Add(Me.lblConfirmPassword)
        Me.grpSecurity.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grpSecurity.Location = New System.Drawing.Point(3, 3)
        Me.grpSecurity.Name = "grpSecurity"
        Me.grpSecurity.Size = New System.Drawing.Size(778, 66)
        Me.grpSecurity.TabIndex = 0
        Me.grpSecurity.TabStop = False
        Me.grpSecurity.Text = "Security:"
        '
        'txtConfirmPassword
        '
        Me.txtConfirmPassword.Location = New System.Drawing.Point(106, 41)
        Me.txtConfirmPassword.Name = "txtConfirmPassword"
        Me.txtConfirmPassword.Size = New System.Drawing.Size(206, 21)
        Me.txtConfirmPassword.TabIndex = 4
        Me.txtConfirmPassword.UseSystemPasswordChar = True
        '
        'txtPassword
        '
        Me.txtPassword.Location = New System.Drawing.Point(106, 14)
        Me.txtPassword.Name = "txtPassword"
        Me.txtPassword.Size = New System.Drawing.Size(206, 21)
        Me.txtPassword.TabIndex = 3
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
        'lblConfirmPassword
        '
        Me.lblConfirmPassword.AutoSize = True
        Me.lblConfirmPassword.Location = New System.Drawing.Point(6, 44)
        Me.lblConfirmPassword.Name = "lblConfirmPassword"
        Me.lblConfirmPassword.Size = New System.Drawing.Size(97, 13)
        Me.lblConfirmPassword.TabIndex = 1
        Me.lblConfirmPassword.Text = "Confirm password:"
        '
        'grpOtherOptions
        '
        Me.grpOtherOptions.Controls.Add(Me.chkOverwriteExisting)
        Me.grpOtherOptions.Controls.Add(Me.chkResetAttributes)
        Me.grpOtherOptions.Controls.Add(Me.chkDeleteFiles)
        Me.grpOtherOptions.Dock = System.Windows.Forms.DockStyle.Top
        Me.grpOtherOptions.Location = New System.Drawing.Point(3, 3)
        Me.grpOtherOptions.Name = "grpOtherOptions"
        Me.grpOtherOptions.Size = New System.Drawing.Size(784, 153)
        Me.grpOtherOptions.TabIndex = 1
        Me.grpOtherOptions.TabStop = False
        Me.grpOtherOptions.Text = "Other options:"
        '
        'chkOverwriteExisting
        '
        Me.chkOverwriteExisting.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkOverwriteExisting.AutoEllipsis = True
        Me.chkOverwriteExisting.Location = New System.Drawing.Point(3, 103)
        Me.chkOverwriteExisting.Name = "chkOverwriteExisting"
        Me.chkOverwriteExisting.Size = New System.Drawing.Size(775, 38)
        Me.chkOverwriteExisting.TabIndex = 3
        Me.chkOverwriteExisting.Text = "Overwrite existing files (This option will overwrite files that already exist in " & _
            "the target location.)"
        Me.chkOverwriteExisting.UseVisualStyleBackColor = True
        '
        'chkResetAttributes
        '
        Me.chkResetAttributes.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkResetAttributes.AutoEllipsis = True
        Me.chkResetAttributes.Location = New System.Drawing.Point(3, 59)
        Me.chkResetAttributes.Name = "chkResetAttributes"
        Me.chkResetAttributes.Size = New System.Drawing.Size(775, 38)
        Me.chkResetAttributes.TabIndex = 2
        Me.chkResetAttributes.Text = "Reset file attributes (This option will reset file attributes to ensure file acce" & _
            "ss and processing.)"
        Me.chkResetAttributes.UseVisualStyleBackColor = True
        '
        'chkDeleteFiles
        '
        Me.chkDeleteFiles.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkDeleteFiles.AutoEllipsis = True
        Me.chkDeleteFiles.Location = New System.Drawing.Point(3, 15)
        Me.chkDeleteFiles.Name = "chkDeleteFiles"
        Me.chkDeleteFiles.Size = New System.Drawing.Size(775, 38)
        Me.chkDeleteFiles.TabIndex = 1
        Me.chkDeleteFiles.Text = "Delete processed files (This option will securely delete files that have been succ" & _
            "essfully processed.)"
        Me.chkDeleteFiles.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(711, 525)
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
        Me.btnOK.Location = New System.Drawing.Point(630, 525)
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
        Me.tsMain.Size = New System.Drawing.Size(798, 36)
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
        Me.lblHeading.Size = New System.Drawing.Size(302, 33)
        Me.lblHeading.Text = "Encryption options"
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
        Me.lblURL.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.lblURL.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblURL.IsLink = True
        Me.lblURL.Name = "lblURL"
        Me.lblURL.Overflow = System.Windows.Forms.ToolStripItemOverflow.Always
        Me.lblURL.Size = New System.Drawing.Size(177, 13)
        Me.lblURL.Text = "Visit http://www.tormerix.com!"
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
        Me.tabMain.Controls.Add(Me.tbpFiles)
        Me.tabMain.Controls.Add(Me.tbpOtherOptions)
        Me.tabMain.Controls.Add(Me.tbpProgress)
        Me.tabMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tabMain.Location = New System.Drawing.Point(0, 36)
        Me.tabMain.Multiline = True
        Me.tabMain.Name = "tabMain"
        Me.tabMain.SelectedIndex = 0
        Me.tabMain.Size = New System.Drawing.Size(798, 524)
        Me.tabMain.TabIndex = 0
        '
        'tbpFiles
        '
        Me.tbpFiles.Controls.Add(Me.TableLayoutPanel1)
        Me.tbpFiles.Location = New System.Drawing.Point(4, 22)
        Me.tbpFiles.Name = "tbpFiles"
        Me.tbpFiles.Padding = New System.Windows.Forms.Padding(3)
        Me.tbpFiles.Size = New System.Drawing.Size(790, 481)
        Me.tbpFiles.TabIndex = 1
        Me.tbpFiles.Text = "Files"
        Me.tbpFiles.UseVisualStyleBackColor = True
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.ColumnCount = 1
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.GroupBox3, 0, 4)
        Me.TableLayoutPanel1.Controls.Add(Me.grpSecurity, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.tvwFiles, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.lblFileLoadStatus, 0, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.chkIncludeHiddenAndSystemFiles, 0, 3)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(3, 3)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 5
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 72.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 25.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 25.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 115.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(784, 475)
        Me.TableLayoutPanel1.TabIndex = 3
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.lblFileInformation)
        Me.GroupBox3.Controls.Add(Me.picFileIcon)
        Me.GroupBox3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox3.Location = New System.Drawing.Point(3, 363)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(778, 109)
        Me.GroupBox3.TabIndex = 7
        Me.GroupBox3.TabStop = False
        '
        'lblFileInformation
        '
        Me.lblFileInformation.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblFileInformation.AutoEllipsis = True
        Me.lblFileInformation.Font = New System.Drawing.Font("Courier New", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFileInformation.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblFileInformation.Location = New System.Drawing.Point(58, 17)
        Me.lblFileInformation.Name = "lblFileInformation"
        Me.lblFileInformation.Size = New System.Drawing.Size(714, 89)
        Me.lblFileInformation.TabIndex = 1
        Me.lblFileInformation.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'picFileIcon
        '
        Me.picFileIcon.Location = New System.Drawing.Point(20, 41)
        Me.picFileIcon.Name = "picFileIcon"
        Me.picFileIcon.Size = New System.Drawing.Size(32, 32)
        Me.picFileIcon.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.picFileIcon.TabIndex = 0
        Me.picFileIcon.TabStop = False
        '
        'tvwFiles
        '
        Me.tvwFiles.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tvwFiles.FullRowSelect = True
        Me.tvwFiles.Location = New System.Drawing.Point(3, 75)
        Me.tvwFiles.Name = "tvwFiles"
        Me.tvwFiles.Size = New System.Drawing.Size(778, 232)
        Me.tvwFiles.TabIndex = 1
        '
        'lblFileLoadStatus
        '
        Me.lblFileLoadStatus.AutoEllipsis = True
        Me.lblFileLoadStatus.AutoSize = True
        Me.lblFileLoadStatus.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblFileLoadStatus.Location = New System.Drawing.Point(3, 310)
        Me.lblFileLoadStatus.Name = "lblFileLoadStatus"
        Me.lblFileLoadStatus.Size = New System.Drawing.Size(778, 25)
        Me.lblFileLoadStatus.TabIndex = 5
        Me.lblFileLoadStatus.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'chkIncludeHiddenAndSystemFiles
        '
        Me.chkIncludeHiddenAndSystemFiles.AutoSize = True
        Me.chkIncludeHiddenAndSystemFiles.Dock = System.Windows.Forms.DockStyle.Fill
        Me.chkIncludeHiddenAndSystemFiles.Location = New System.Drawing.Point(3, 338)
        Me.chkIncludeHiddenAndSystemFiles.Name = "chkIncludeHiddenAndSystemFiles"
        Me.chkIncludeHiddenAndSystemFiles.Size = New System.Drawing.Size(778, 19)
        Me.chkIncludeHiddenAndSystemFiles.TabIndex = 6
        Me.chkIncludeHiddenAndSystemFiles.Text = "Include hidden and system files"
        Me.chkIncludeHiddenAndSystemFiles.UseVisualStyleBackColor = True
        '
        'tbpOtherOptions
        '
        Me.tbpOtherOptions.Controls.Add(Me.grpOtherOptions)
        Me.tbpOtherOptions.Location = New System.Drawing.Point(4, 22)
        Me.tbpOtherOptions.Name = "tbpOtherOptions"
        Me.tbpOtherOptions.Padding = New System.Windows.Forms.Padding(3)
        Me.tbpOtherOptions.Size = New System.Drawing.Size(790, 481)
        Me.tbpOtherOptions.TabIndex = 0
        Me.tbpOtherOptions.Text = "Other options"
        Me.tbpOtherOptions.UseVisualStyleBackColor = True
        '
        'tbpProgress
        '
        Me.tbpProgress.Controls.Add(Me.rbnContinue)
        Me.tbpProgress.Controls.Add(Me.rbnLogOff)
        Me.tbpProgress.Controls.Add(Me.rbnRestart)
        Me.tbpProgress.Controls.Add(Me.rbnShutdown)
        Me.tbpProgress.Controls.Add(Me.GroupBox2)
        Me.tbpProgress.Controls.Add(Me.pgbTotalProgress)
        Me.tbpProgress.Controls.Add(Me.lblTotalProgress)
        Me.tbpProgress.Controls.Add(Me.GroupBox1)
        Me.tbpProgress.Controls.Add(Me.pgbProgress)
        Me.tbpProgress.Controls.Add(Me.lblProgress)
        Me.tbpProgress.Location = New System.Drawing.Point(4, 22)
        Me.tbpProgress.Name = "tbpProgress"
        Me.tbpProgress.Size = New System.Drawing.Size(790, 498)
        Me.tbpProgress.TabIndex = 2
        Me.tbpProgress.Text = "Progress"
        Me.tbpProgress.UseVisualStyleBackColor = True
        '
        'rbnRestart
        '
        Me.rbnRestart.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.rbnRestart.AutoSize = True
        Me.rbnRestart.Location = New System.Drawing.Point(8, 427)
        Me.rbnRestart.Name = "rbnRestart"
        Me.rbnRestart.Size = New System.Drawing.Size(169, 17)
        Me.rbnRestart.TabIndex = 8
        Me.rbnRestart.Text = "Restart computer when done."
        Me.rbnRestart.UseVisualStyleBackColor = True
        '
        'rbnShutdown
        '
        Me.rbnShutdown.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.rbnShutdown.AutoSize = True
        Me.rbnShutdown.Location = New System.Drawing.Point(8, 404)
        Me.rbnShutdown.Name = "rbnShutdown"
        Me.rbnShutdown.Size = New System.Drawing.Size(184, 17)
        Me.rbnShutdown.TabIndex = 7
        Me.rbnShutdown.Text = "Shutdown computer when  done."
        Me.rbnShutdown.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox2.Controls.Add(Me.lvwErrors)
        Me.GroupBox2.Location = New System.Drawing.Point(3, 255)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(784, 143)
        Me.GroupBox2.TabIndex = 5
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Errors:"
        '
        'lvwErrors
        '
        Me.lvwErrors.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1, Me.ColumnHeader2})
        Me.lvwErrors.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lvwErrors.FullRowSelect = True
        Me.lvwErrors.Location = New System.Drawing.Point(3, 17)
        Me.lvwErrors.MultiSelect = False
        Me.lvwErrors.Name = "lvwErrors"
        Me.lvwErrors.Size = New System.Drawing.Size(778, 123)
        Me.lvwErrors.TabIndex = 0
        Me.lvwErrors.UseCompatibleStateImageBehavior = False
        Me.lvwErrors.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "File:"
        Me.ColumnHeader1.Width = 205
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = "Description:"
        Me.ColumnHeader2.Width = 323
        '
        'pgbTotalProgress
        '
        Me.pgbTotalProgress.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pgbTotalProgress.Location = New System.Drawing.Point(3, 43)
        Me.pgbTotalProgress.Name = "pgbTotalProgress"
        Me.pgbTotalProgress.Size = New System.Drawing.Size(784, 23)
        Me.pgbTotalProgress.TabIndex = 4
        '
        'lblTotalProgress
        '
        Me.lblTotalProgress.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblTotalProgress.AutoEllipsis = True
        Me.lblTotalProgress.Location = New System.Drawing.Point(3, 10)
        Me.lblTotalProgress.Name = "lblTotalProgress"
        Me.lblTotalProgress.Size = New System.Drawing.Size(784, 30)
        Me.lblTotalProgress.TabIndex = 3
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.Controls.Add(Me.picFileInfoProgress)
        Me.GroupBox1.Controls.Add(Me.lblFileInfoProgress)
        Me.GroupBox1.Location = New System.Drawing.Point(3, 140)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(784, 109)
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
        Me.lblFileInfoProgress.Size = New System.Drawing.Size(720, 89)
        Me.lblFileInfoProgress.TabIndex = 1
        Me.lblFileInfoProgress.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'pgbProgress
        '
        Me.pgbProgress.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pgbProgress.Location = New System.Drawing.Point(3, 111)
        Me.pgbProgress.Name = "pgbProgress"
        Me.pgbProgress.Size = New System.Drawing.Size(784, 23)
        Me.pgbProgress.TabIndex = 1
        '
        'lblProgress
        '
        Me.lblProgress.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblProgress.AutoEllipsis = True
        Me.lblProgress.Location = New System.Drawing.Point(3, 78)
        Me.lblProgress.Name = "lblProgress"
        Me.lblProgress.Size = New System.Drawing.Size(784, 30)
        Me.lblProgress.TabIndex = 0
        '
        'notifyIcon
        '
        Me.notifyIcon.BalloonTipIcon = System.Windows.Forms.ToolTipIcon.Info
        Me.notifyIcon.BalloonTipText = "FileBarricader 2007 is processing in the background." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "To return to normal processing double" & _
            " click this icon."
        Me.notifyIcon.BalloonTipTitle = "FileBarricader 2007"
        Me.notifyIcon.Icon = CType(resources.GetObject("notifyIcon.Icon"), System.Drawing.Icon)
        Me.notifyIcon.Text = "FileBarricader™ 2007."
        '
        'btnRunInBackground
        '
        Me.btnRunInBackground.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnRunInBackground.Enabled = False
        Me.btnRunInBackground.Location = New System.Drawing.Point(630, 496)
        Me.btnRunInBackground.Name = "btnRunInBackground"
        Me.btnRunInBackground.Size = New System.Drawing.Size(155, 23)
        Me.btnRunInBackground.TabIndex = 5
        Me.btnRunInBackground.Text = "Run in background"
        Me.btnRunInBackground.UseVisualStyleBackColor = True
        '
        'rbnLogOff
        '
        Me.rbnLogOff.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.rbnLogOff.AutoSize = True
        Me.rbnLogOff.Location = New System.Drawing.Point(8, 450)
        Me.rbnLogOff.Name = "rbnLogOff"
        Me.rbnLogOff.Size = New System.Drawing.Size(143, 17)
        Me.rbnLogOff.TabIndex = 9
        Me.rbnLogOff.Text = "Log off user when done."
        Me.rbnLogOff.UseVisualStyleBackColor = True
        '
        'rbnContinue
        '
        Me.rbnContinue.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.rbnContinue.AutoSize = True
        Me.rbnContinue.Checked = True
        Me.rbnContinue.Location = New System.Drawing.Point(8, 473)
        Me.rbnContinue.Name = "rbnContinue"
        Me.rbnContinue.Size = New System.Drawing.Size(171, 17)
        Me.rbnContinue.TabIndex = 10
        Me.rbnContinue.TabStop = True
        Me.rbnContinue.Text = "Continue normally when done."
        Me.rbnContinue.UseVisualStyleBackColor = True
        '
        'frmMain
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(798, 560)
        Me.Controls.Add(Me.btnRunInBackground)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.tabMain)
        Me.Controls.Add(Me.tsMain)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmMain"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "FileBarricader™ 2007"
        Me.grpSecurity.ResumeLayout(False)
        Me.grpSecurity.PerformLayout()
        Me.grpOtherOptions.ResumeLayout(False)
        Me.tsMain.ResumeLayout(False)
        Me.tsMain.PerformLayout()
        Me.tabMain.ResumeLayout(False)
        Me.tbpFiles.ResumeLayout(False)
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        CType(Me.picFileIcon, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tbpOtherOptions.ResumeLayout(False)
        Me.tbpProgress.ResumeLayout(False)
        Me.tbpProgress.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        CType(Me.picFileInfoProgress, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents grpSecurity As System.Windows.Forms.GroupBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents lblConfirmPassword As System.Windows.Forms.Label
    Friend WithEvents grpOtherOptions As System.Windows.Forms.GroupBox
    Friend WithEvents chkDeleteFiles As System.Windows.Forms.CheckBox
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents tsMain As System.Windows.Forms.ToolStrip
    Friend WithEvents lblHeading As System.Windows.Forms.ToolStripLabel
    Friend WithEvents lblURL As System.Windows.Forms.ToolStripLabel
    Friend WithEvents tabMain As System.Windows.Forms.TabControl
    Friend WithEvents tbpOtherOptions As System.Windows.Forms.TabPage
    Friend WithEvents tbpProgress As System.Windows.Forms.TabPage
    Friend WithEvents pgbProgress As System.Windows.Forms.ProgressBar
    Friend WithEvents lblProgress As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents picFileInfoProgress As System.Windows.Forms.PictureBox
    Friend WithEvents lblFileInfoProgress As System.Windows.Forms.Label
    Friend WithEvents tsbAbout As System.Windows.Forms.ToolStripButton
    Friend WithEvents tbpFiles As System.Windows.Forms.TabPage
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents lblFileInformation As System.Windows.Forms.Label
    Friend WithEvents picFileIcon As System.Windows.Forms.PictureBox
    Friend WithEvents tvwFiles As System.Windows.Forms.TreeView
    Friend WithEvents lblFileLoadStatus As System.Windows.Forms.Label
    Friend WithEvents chkIncludeHiddenAndSystemFiles As System.Windows.Forms.CheckBox
    Friend WithEvents lblDonation As System.Windows.Forms.ToolStripLabel
    Friend WithEvents chkResetAttributes As System.Windows.Forms.CheckBox
    Friend WithEvents notifyIcon As System.Windows.Forms.NotifyIcon
    Friend WithEvents btnRunInBackground As System.Windows.Forms.Button
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents pgbTotalProgress As System.Windows.Forms.ProgressBar
    Friend WithEvents lblTotalProgress As System.Windows.Forms.Label
    Friend WithEvents lvwErrors As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents txtConfirmPassword As System.Windows.Forms.TextBox
    Friend WithEvents txtPassword As System.Windows.Forms.TextBox
    Friend WithEvents chkOverwriteExisting As System.Windows.Forms.CheckBox
    Friend WithEvents rbnRestart As System.Windows.Forms.RadioButton
    Friend WithEvents rbnShutdown As System.Windows.Forms.RadioButton
    Friend WithEvents rbnLogOff As RadioButton
    Friend WithEvents rbnContinue As RadioButton
End Class
