<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class fclsAbout
#Region " Windows Form Designer generated code "
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()

		'This call is required by the Windows Form Designer.
		InitializeComponent()

	End Sub
	'Form overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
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
    Friend WithEvents cmdOK As System.Windows.Forms.Button
    Friend WithEvents lblCopyright As System.Windows.Forms.Label
    Friend WithEvents picbAboutCompanyLogo As System.Windows.Forms.PictureBox
    Friend WithEvents LineA As System.Windows.Forms.Label
    Friend WithEvents lblTitle As System.Windows.Forms.Label
    Friend WithEvents _Line1_0 As System.Windows.Forms.Label
    Friend WithEvents lblVersion As System.Windows.Forms.Label
    Friend WithEvents picbAboutProgIcon As System.Windows.Forms.PictureBox
    Friend WithEvents lblRightsReserved As System.Windows.Forms.Label
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(fclsAbout))
		Me.cmdOK = New System.Windows.Forms.Button()
		Me.lblCopyright = New System.Windows.Forms.Label()
		Me.picbAboutCompanyLogo = New System.Windows.Forms.PictureBox()
		Me.LineA = New System.Windows.Forms.Label()
		Me.lblTitle = New System.Windows.Forms.Label()
		Me._Line1_0 = New System.Windows.Forms.Label()
		Me.lblVersion = New System.Windows.Forms.Label()
		Me.picbAboutProgIcon = New System.Windows.Forms.PictureBox()
		Me.lblRightsReserved = New System.Windows.Forms.Label()
		CType(Me.picbAboutCompanyLogo, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.picbAboutProgIcon, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SuspendLayout()
		'
		'cmdOK
		'
		Me.cmdOK.Anchor = System.Windows.Forms.AnchorStyles.Bottom
		Me.cmdOK.BackColor = System.Drawing.Color.Transparent
		Me.cmdOK.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdOK.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.cmdOK.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdOK.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdOK.Location = New System.Drawing.Point(295, 164)
		Me.cmdOK.Name = "cmdOK"
		Me.cmdOK.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdOK.Size = New System.Drawing.Size(75, 23)
		Me.cmdOK.TabIndex = 12
		Me.cmdOK.Text = "OK"
		Me.cmdOK.UseVisualStyleBackColor = False
		'
		'lblCopyright
		'
		Me.lblCopyright.Anchor = System.Windows.Forms.AnchorStyles.Bottom
		Me.lblCopyright.BackColor = System.Drawing.Color.Transparent
		Me.lblCopyright.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblCopyright.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblCopyright.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblCopyright.Location = New System.Drawing.Point(2, 158)
		Me.lblCopyright.Name = "lblCopyright"
		Me.lblCopyright.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblCopyright.Size = New System.Drawing.Size(369, 20)
		Me.lblCopyright.TabIndex = 16
		'
		'picbAboutCompanyLogo
		'
		Me.picbAboutCompanyLogo.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
		Me.picbAboutCompanyLogo.Cursor = System.Windows.Forms.Cursors.Default
		Me.picbAboutCompanyLogo.Location = New System.Drawing.Point(114, 12)
		Me.picbAboutCompanyLogo.Name = "picbAboutCompanyLogo"
		Me.picbAboutCompanyLogo.Size = New System.Drawing.Size(200, 40)
		Me.picbAboutCompanyLogo.TabIndex = 18
		Me.picbAboutCompanyLogo.TabStop = False
		'
		'LineA
		'
		Me.LineA.Anchor = System.Windows.Forms.AnchorStyles.Bottom
		Me.LineA.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
		Me.LineA.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.LineA.Location = New System.Drawing.Point(17, 151)
		Me.LineA.Name = "LineA"
		Me.LineA.Size = New System.Drawing.Size(350, 1)
		Me.LineA.TabIndex = 19
		'
		'lblTitle
		'
		Me.lblTitle.AutoSize = True
		Me.lblTitle.BackColor = System.Drawing.Color.Transparent
		Me.lblTitle.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblTitle.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblTitle.ForeColor = System.Drawing.Color.Black
		Me.lblTitle.Location = New System.Drawing.Point(114, 49)
		Me.lblTitle.Name = "lblTitle"
		Me.lblTitle.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblTitle.Size = New System.Drawing.Size(0, 16)
		Me.lblTitle.TabIndex = 14
		'
		'_Line1_0
		'
		Me._Line1_0.Anchor = System.Windows.Forms.AnchorStyles.Bottom
		Me._Line1_0.BackColor = System.Drawing.Color.White
		Me._Line1_0.Location = New System.Drawing.Point(17, 152)
		Me._Line1_0.Name = "_Line1_0"
		Me._Line1_0.Size = New System.Drawing.Size(350, 1)
		Me._Line1_0.TabIndex = 20
		'
		'lblVersion
		'
		Me.lblVersion.AutoSize = True
		Me.lblVersion.BackColor = System.Drawing.Color.Transparent
		Me.lblVersion.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblVersion.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblVersion.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblVersion.Location = New System.Drawing.Point(114, 71)
		Me.lblVersion.Name = "lblVersion"
		Me.lblVersion.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblVersion.Size = New System.Drawing.Size(51, 16)
		Me.lblVersion.TabIndex = 15
		Me.lblVersion.Text = "Version"
		'
		'picbAboutProgIcon
		'
		Me.picbAboutProgIcon.Image = CType(resources.GetObject("picbAboutProgIcon.Image"), System.Drawing.Image)
		Me.picbAboutProgIcon.Location = New System.Drawing.Point(12, 12)
		Me.picbAboutProgIcon.Name = "picbAboutProgIcon"
		Me.picbAboutProgIcon.Size = New System.Drawing.Size(96, 96)
		Me.picbAboutProgIcon.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
		Me.picbAboutProgIcon.TabIndex = 21
		Me.picbAboutProgIcon.TabStop = False
		'
		'lblRightsReserved
		'
		Me.lblRightsReserved.AutoSize = True
		Me.lblRightsReserved.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblRightsReserved.Location = New System.Drawing.Point(2, 178)
		Me.lblRightsReserved.Name = "lblRightsReserved"
		Me.lblRightsReserved.Size = New System.Drawing.Size(105, 15)
		Me.lblRightsReserved.TabIndex = 22
		Me.lblRightsReserved.Text = "All rights reserved"
		'
		'fclsAbout
		'
		Me.AcceptButton = Me.cmdOK
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.CancelButton = Me.cmdOK
		Me.ClientSize = New System.Drawing.Size(383, 200)
		Me.Controls.Add(Me.lblRightsReserved)
		Me.Controls.Add(Me.picbAboutProgIcon)
		Me.Controls.Add(Me.cmdOK)
		Me.Controls.Add(Me.lblCopyright)
		Me.Controls.Add(Me.picbAboutCompanyLogo)
		Me.Controls.Add(Me.LineA)
		Me.Controls.Add(Me.lblTitle)
		Me.Controls.Add(Me._Line1_0)
		Me.Controls.Add(Me.lblVersion)
		Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "fclsAbout"
		Me.ShowInTaskbar = False
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
		Me.Text = "About "
		CType(Me.picbAboutCompanyLogo, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.picbAboutProgIcon, System.ComponentModel.ISupportInitialize).EndInit()
		Me.ResumeLayout(False)
		Me.PerformLayout()

	End Sub
#End Region
End Class
