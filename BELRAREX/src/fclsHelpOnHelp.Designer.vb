<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class fclsHelpOnHelp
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(fclsHelpOnHelp))
        Me.Label1 = New System.Windows.Forms.Label
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.gbHelpOnHelpControls = New System.Windows.Forms.GroupBox
        Me.cbDontShowHelpOnHelpOnStartUp = New System.Windows.Forms.CheckBox
        Me.btnContinueFromHelpOnHelp = New System.Windows.Forms.Button
        Me.lblFactorySettings = New System.Windows.Forms.Label
        Me.tbFactoryModePassword = New System.Windows.Forms.TextBox
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbHelpOnHelpControls.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(20, 44)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(738, 74)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "When working with , context sensitive help is available by ""right clicking"" most t" & _
            "abs, buttons and headings.  " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Doing so will open a pertinent help panel on the right s" & _
            "ide of the screen.  " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        '
        'PictureBox1
        '
        Me.PictureBox1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(20, 170)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(312, 295)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.PictureBox1.TabIndex = 1
        Me.PictureBox1.TabStop = False
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(20, 19)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(55, 20)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "HELP"
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(342, 244)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(399, 145)
        Me.Label3.TabIndex = 3
        Me.Label3.Text = "By right clicking on the ""Charger"" tab, the Help Viewer will appear and display inf" & _
            "ormation relevant to the settings contained in the ""Charger"" tab."
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(20, 133)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(100, 20)
        Me.Label5.TabIndex = 5
        Me.Label5.Text = "For example:"
        '
        'gbHelpOnHelpControls
        '
        Me.gbHelpOnHelpControls.Controls.Add(Me.cbDontShowHelpOnHelpOnStartUp)
        Me.gbHelpOnHelpControls.Controls.Add(Me.btnContinueFromHelpOnHelp)
        Me.gbHelpOnHelpControls.Location = New System.Drawing.Point(20, 478)
        Me.gbHelpOnHelpControls.Name = "gbHelpOnHelpControls"
        Me.gbHelpOnHelpControls.Size = New System.Drawing.Size(738, 44)
        Me.gbHelpOnHelpControls.TabIndex = 6
        Me.gbHelpOnHelpControls.TabStop = False
        '
        'cbDontShowHelpOnHelpOnStartUp
        '
        Me.cbDontShowHelpOnHelpOnStartUp.AutoSize = True
        Me.cbDontShowHelpOnHelpOnStartUp.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbDontShowHelpOnHelpOnStartUp.Location = New System.Drawing.Point(393, 16)
        Me.cbDontShowHelpOnHelpOnStartUp.Name = "cbDontShowHelpOnHelpOnStartUp"
        Me.cbDontShowHelpOnHelpOnStartUp.Size = New System.Drawing.Size(221, 20)
        Me.cbDontShowHelpOnHelpOnStartUp.TabIndex = 1
        Me.cbDontShowHelpOnHelpOnStartUp.Text = "Don't show me this screen again."
        Me.cbDontShowHelpOnHelpOnStartUp.UseVisualStyleBackColor = True
        '
        'btnContinueFromHelpOnHelp
        '
        Me.btnContinueFromHelpOnHelp.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnContinueFromHelpOnHelp.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnContinueFromHelpOnHelp.Location = New System.Drawing.Point(125, 12)
        Me.btnContinueFromHelpOnHelp.Name = "btnContinueFromHelpOnHelp"
        Me.btnContinueFromHelpOnHelp.Size = New System.Drawing.Size(99, 25)
        Me.btnContinueFromHelpOnHelp.TabIndex = 0
        Me.btnContinueFromHelpOnHelp.Text = "Continue"
        Me.btnContinueFromHelpOnHelp.UseVisualStyleBackColor = True
        '
        'lblFactorySettings
        '
        Me.lblFactorySettings.AutoSize = True
        Me.lblFactorySettings.Location = New System.Drawing.Point(349, 149)
        Me.lblFactorySettings.Name = "lblFactorySettings"
        Me.lblFactorySettings.Size = New System.Drawing.Size(137, 13)
        Me.lblFactorySettings.TabIndex = 7
        Me.lblFactorySettings.Text = "Passcode for Factory Mode"
        Me.lblFactorySettings.Visible = False
        '
        'tbFactoryModePassword
        '
        Me.tbFactoryModePassword.Location = New System.Drawing.Point(500, 149)
        Me.tbFactoryModePassword.Name = "tbFactoryModePassword"
        Me.tbFactoryModePassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.tbFactoryModePassword.Size = New System.Drawing.Size(208, 20)
        Me.tbFactoryModePassword.TabIndex = 8
        Me.tbFactoryModePassword.Visible = False
        '
        'fclsHelpOnHelp
        '
        Me.AcceptButton = Me.btnContinueFromHelpOnHelp
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.CancelButton = Me.btnContinueFromHelpOnHelp
        Me.ClientSize = New System.Drawing.Size(784, 531)
        Me.Controls.Add(Me.tbFactoryModePassword)
        Me.Controls.Add(Me.lblFactorySettings)
        Me.Controls.Add(Me.gbHelpOnHelpControls)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.Label1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MaximumSize = New System.Drawing.Size(800, 570)
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(800, 570)
        Me.Name = "fclsHelpOnHelp"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "How to Access Help - "
        Me.TopMost = True
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbHelpOnHelpControls.ResumeLayout(False)
        Me.gbHelpOnHelpControls.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents gbHelpOnHelpControls As System.Windows.Forms.GroupBox
    Friend WithEvents btnContinueFromHelpOnHelp As System.Windows.Forms.Button
    Friend WithEvents cbDontShowHelpOnHelpOnStartUp As System.Windows.Forms.CheckBox
    Friend WithEvents lblFactorySettings As System.Windows.Forms.Label
    Friend WithEvents tbFactoryModePassword As System.Windows.Forms.TextBox
End Class
