Option Explicit On 

Imports VB = Microsoft.VisualBasic
Imports System.Drawing
Imports System.Math
Imports Microsoft.Win32
Imports System.Media

Public Class fclsAbout
	Inherits System.Windows.Forms.Form

	Private Sub fclsAbout_Load( _
		ByVal eventSender As System.Object, _
		ByVal eventArgs As System.EventArgs) _
		Handles MyBase.Load

		Me.Text = "About BELRAREX"
		lblVersion.Text = "Version " & FullSoftwareVersion

		If fclsMain.MyWelrivikEntry.Version IsNot Nothing Then
			lblVersion.Text += vbNewLine & "MyWelrivik Plug-In Version " & _
					fclsMain.MyWelrivikEntry.Version.ToString
		End If

		lblCopyright.Text = My.Application.Info.Copyright

		'display logo
		picbAboutCompanyLogo.BackgroundImage = SplashScreen_BelraRex.PictureBox1.Image

	End Sub
	Private Sub cmdOK_Click( _
			ByVal eventSender As System.Object, _
			ByVal eventArgs As System.EventArgs) _
			Handles cmdOK.Click
		' Hiding rather than closing leaves the form undisposed, so the same instance can be shown
		' again.
		Me.Hide()
	End Sub

	Private Sub picbAboutProgIcon_Click( _
		ByVal sender As System.Object, _
		ByVal e As System.EventArgs) _
		Handles picbAboutProgIcon.DoubleClick

		mFactory.picbAboutProgIcon_Click(Me, lblVersion, sender, e)


	End Sub


End Class
