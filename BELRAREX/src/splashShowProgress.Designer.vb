<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public NotInheritable Class splashShowProgress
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
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.pbProgressBar = New System.Windows.Forms.ProgressBar()
        Me.tbPassword = New System.Windows.Forms.TextBox()
        Me.btnOk = New System.Windows.Forms.Button()
        Me.lblHeadingText = New System.Windows.Forms.Label()
        Me.lblSmallText = New System.Windows.Forms.Label()
        Me.btnOpenDwnldFolder = New System.Windows.Forms.Button()
        Me.chkbCheckbox = New System.Windows.Forms.CheckBox()
        Me.btnLaunchPerformanceViewer = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(445, 113)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 5
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        Me.btnCancel.Visible = False
        '
        'pbProgressBar
        '
        Me.pbProgressBar.ForeColor = System.Drawing.Color.DarkGray
        Me.pbProgressBar.Location = New System.Drawing.Point(18, 114)
        Me.pbProgressBar.Name = "pbProgressBar"
        Me.pbProgressBar.Size = New System.Drawing.Size(411, 21)
        Me.pbProgressBar.Style = System.Windows.Forms.ProgressBarStyle.Continuous
        Me.pbProgressBar.TabIndex = 6
        Me.pbProgressBar.Visible = False
        '
        'tbPassword
        '
        Me.tbPassword.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.tbPassword.Location = New System.Drawing.Point(202, 81)
        Me.tbPassword.Name = "tbPassword"
        Me.tbPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.tbPassword.Size = New System.Drawing.Size(133, 20)
        Me.tbPassword.TabIndex = 123
        Me.tbPassword.UseSystemPasswordChar = True
        Me.tbPassword.Visible = False
        '
        'btnOk
        '
        Me.btnOk.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOk.Location = New System.Drawing.Point(364, 113)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(75, 23)
        Me.btnOk.TabIndex = 124
        Me.btnOk.Text = "Ok"
        Me.btnOk.UseVisualStyleBackColor = True
        Me.btnOk.Visible = False
        '
        'lblHeadingText
        '
        Me.lblHeadingText.BackColor = System.Drawing.Color.Transparent
        Me.lblHeadingText.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblHeadingText.Location = New System.Drawing.Point(12, 21)
        Me.lblHeadingText.Name = "lblHeadingText"
        Me.lblHeadingText.Size = New System.Drawing.Size(508, 20)
        Me.lblHeadingText.TabIndex = 126
        Me.lblHeadingText.Text = "                    "
        '
        'lblSmallText
        '
        Me.lblSmallText.AutoSize = True
        Me.lblSmallText.BackColor = System.Drawing.Color.Transparent
        Me.lblSmallText.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSmallText.Location = New System.Drawing.Point(13, 50)
        Me.lblSmallText.Name = "lblSmallText"
        Me.lblSmallText.Size = New System.Drawing.Size(88, 18)
        Me.lblSmallText.TabIndex = 125
        Me.lblSmallText.Text = "                    "
        '
        'btnOpenDwnldFolder
        '
        Me.btnOpenDwnldFolder.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOpenDwnldFolder.Location = New System.Drawing.Point(231, 113)
        Me.btnOpenDwnldFolder.Name = "btnOpenDwnldFolder"
        Me.btnOpenDwnldFolder.Size = New System.Drawing.Size(127, 23)
        Me.btnOpenDwnldFolder.TabIndex = 127
        Me.btnOpenDwnldFolder.Text = "Open Download Folder"
        Me.btnOpenDwnldFolder.UseVisualStyleBackColor = True
        Me.btnOpenDwnldFolder.Visible = False
        '
        'chkbCheckbox
        '
        Me.chkbCheckbox.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.chkbCheckbox.AutoSize = True
        Me.chkbCheckbox.BackColor = System.Drawing.Color.Transparent
        Me.chkbCheckbox.Location = New System.Drawing.Point(18, 141)
        Me.chkbCheckbox.Name = "chkbCheckbox"
        Me.chkbCheckbox.Size = New System.Drawing.Size(86, 17)
        Me.chkbCheckbox.TabIndex = 128
        Me.chkbCheckbox.Text = "                    "
        Me.chkbCheckbox.UseVisualStyleBackColor = False
        Me.chkbCheckbox.Visible = False
        '
        'btnLaunchPerformanceViewer
        '
        Me.btnLaunchPerformanceViewer.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnLaunchPerformanceViewer.Location = New System.Drawing.Point(28, 114)
        Me.btnLaunchPerformanceViewer.Name = "btnLaunchPerformanceViewer"
        Me.btnLaunchPerformanceViewer.Size = New System.Drawing.Size(152, 23)
        Me.btnLaunchPerformanceViewer.TabIndex = 129
        Me.btnLaunchPerformanceViewer.Text = "Launch Performance Viewer"
        Me.btnLaunchPerformanceViewer.UseVisualStyleBackColor = True
        Me.btnLaunchPerformanceViewer.Visible = False
        '
        'splashShowProgress
        '
        Me.AcceptButton = Me.btnOk
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(247, Byte), Integer), CType(CType(163, Byte), Integer), CType(CType(10, Byte), Integer))
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(536, 162)
        Me.ControlBox = False
        Me.Controls.Add(Me.btnOpenDwnldFolder)
        Me.Controls.Add(Me.btnLaunchPerformanceViewer)
        Me.Controls.Add(Me.chkbCheckbox)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOk)
        Me.Controls.Add(Me.lblHeadingText)
        Me.Controls.Add(Me.lblSmallText)
        Me.Controls.Add(Me.tbPassword)
        Me.Controls.Add(Me.pbProgressBar)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "splashShowProgress"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents pbProgressBar As System.Windows.Forms.ProgressBar
    Friend WithEvents tbPassword As System.Windows.Forms.TextBox
    Friend WithEvents btnOk As System.Windows.Forms.Button
    Friend WithEvents lblHeadingText As System.Windows.Forms.Label
    Friend WithEvents lblSmallText As System.Windows.Forms.Label
    Friend WithEvents btnOpenDwnldFolder As System.Windows.Forms.Button
    Friend WithEvents chkbCheckbox As System.Windows.Forms.CheckBox
    Friend WithEvents btnLaunchPerformanceViewer As System.Windows.Forms.Button
End Class
