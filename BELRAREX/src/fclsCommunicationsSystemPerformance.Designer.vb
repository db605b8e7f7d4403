<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class fclsCommunicationsSystemPerformance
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
Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(fclsCommunicationsSystemPerformance))
Me.tbMostReSendsForAMsg = New System.Windows.Forms.TextBox()
Me.Label11 = New System.Windows.Forms.Label()
Me.tbHeaderCRCFailures = New System.Windows.Forms.TextBox()
Me.Label32 = New System.Windows.Forms.Label()
Me.tbNumberOfTxBufferMsgsReSent = New System.Windows.Forms.TextBox()
Me.Label22 = New System.Windows.Forms.Label()
Me.tbNumberOfTxBufferMsgs = New System.Windows.Forms.TextBox()
Me.Label12 = New System.Windows.Forms.Label()
Me.tbBodyCRCFailures = New System.Windows.Forms.TextBox()
Me.Label1 = New System.Windows.Forms.Label()
Me.tb2DataMisAlignmentEventsWithin500ms = New System.Windows.Forms.TextBox()
Me.Label2 = New System.Windows.Forms.Label()
Me.Label3 = New System.Windows.Forms.Label()
Me.tbDataMisAlignmentEvents = New System.Windows.Forms.TextBox()
Me.Label4 = New System.Windows.Forms.Label()
Me.tbConnectionTime = New System.Windows.Forms.TextBox()
Me.Label5 = New System.Windows.Forms.Label()
Me.Label6 = New System.Windows.Forms.Label()
Me.tbDataMisAlignmentsCorrected = New System.Windows.Forms.TextBox()
Me.Label7 = New System.Windows.Forms.Label()
Me.tbPacketsFF = New System.Windows.Forms.TextBox()
Me.lbMessages = New System.Windows.Forms.ListBox()
Me.btnCopy = New System.Windows.Forms.Button()
Me.chkAutoScroll = New System.Windows.Forms.CheckBox()
Me.Label8 = New System.Windows.Forms.Label()
Me.tbNumberOfRequests = New System.Windows.Forms.TextBox()
Me.btnLogToFile = New System.Windows.Forms.Button()
Me.Label9 = New System.Windows.Forms.Label()
Me.tbNumberOfMsgsReSent = New System.Windows.Forms.TextBox()
Me.SuspendLayout()
'
'tbMostReSendsForAMsg
'
Me.tbMostReSendsForAMsg.Location = New System.Drawing.Point(481, 157)
Me.tbMostReSendsForAMsg.Name = "tbMostReSendsForAMsg"
Me.tbMostReSendsForAMsg.ReadOnly = True
Me.tbMostReSendsForAMsg.Size = New System.Drawing.Size(100, 20)
Me.tbMostReSendsForAMsg.TabIndex = 17
'
'Label11
'
Me.Label11.AutoSize = True
Me.Label11.Location = New System.Drawing.Point(60, 160)
Me.Label11.Name = "Label11"
Me.Label11.Size = New System.Drawing.Size(419, 13)
Me.Label11.TabIndex = 16
Me.Label11.Text = "Greatest number of times that a message has been resent within this connection ses" & _
"ion:"
'
'tbHeaderCRCFailures
'
Me.tbHeaderCRCFailures.Location = New System.Drawing.Point(481, 186)
Me.tbHeaderCRCFailures.Name = "tbHeaderCRCFailures"
Me.tbHeaderCRCFailures.ReadOnly = True
Me.tbHeaderCRCFailures.Size = New System.Drawing.Size(100, 20)
Me.tbHeaderCRCFailures.TabIndex = 15
'
'Label32
'
Me.Label32.AutoSize = True
Me.Label32.Location = New System.Drawing.Point(80, 189)
Me.Label32.Name = "Label32"
Me.Label32.Size = New System.Drawing.Size(399, 13)
Me.Label32.TabIndex = 14
Me.Label32.Text = "Number of header CRC failures which have occured within this connection session:"
'
'tbNumberOfTxBufferMsgsReSent
'
Me.tbNumberOfTxBufferMsgsReSent.Location = New System.Drawing.Point(481, 99)
Me.tbNumberOfTxBufferMsgsReSent.Name = "tbNumberOfTxBufferMsgsReSent"
Me.tbNumberOfTxBufferMsgsReSent.ReadOnly = True
Me.tbNumberOfTxBufferMsgsReSent.Size = New System.Drawing.Size(100, 20)
Me.tbNumberOfTxBufferMsgsReSent.TabIndex = 13
'
'Label22
'
Me.Label22.AutoSize = True
Me.Label22.Location = New System.Drawing.Point(43, 102)
Me.Label22.Name = "Label22"
Me.Label22.Size = New System.Drawing.Size(436, 13)
Me.Label22.TabIndex = 12
Me.Label22.Text = "Number of messages in the TXBuffer at present which have been resent one or more t" & _
"imes:"
'
'tbNumberOfTxBufferMsgs
'
Me.tbNumberOfTxBufferMsgs.Location = New System.Drawing.Point(481, 70)
Me.tbNumberOfTxBufferMsgs.Name = "tbNumberOfTxBufferMsgs"
Me.tbNumberOfTxBufferMsgs.ReadOnly = True
Me.tbNumberOfTxBufferMsgs.Size = New System.Drawing.Size(100, 20)
Me.tbNumberOfTxBufferMsgs.TabIndex = 11
'
'Label12
'
Me.Label12.AutoSize = True
Me.Label12.Location = New System.Drawing.Point(246, 73)
Me.Label12.Name = "Label12"
Me.Label12.Size = New System.Drawing.Size(233, 13)
Me.Label12.TabIndex = 10
Me.Label12.Text = "Number of messages in the TXBuffer at present:"
'
'tbBodyCRCFailures
'
Me.tbBodyCRCFailures.Location = New System.Drawing.Point(481, 215)
Me.tbBodyCRCFailures.Name = "tbBodyCRCFailures"
Me.tbBodyCRCFailures.ReadOnly = True
Me.tbBodyCRCFailures.Size = New System.Drawing.Size(100, 20)
Me.tbBodyCRCFailures.TabIndex = 19
'
'Label1
'
Me.Label1.AutoSize = True
Me.Label1.Location = New System.Drawing.Point(90, 218)
Me.Label1.Name = "Label1"
Me.Label1.Size = New System.Drawing.Size(389, 13)
Me.Label1.TabIndex = 18
Me.Label1.Text = "Number of body CRC failures which have occured within this connection session:"
'
'tb2DataMisAlignmentEventsWithin500ms
'
Me.tb2DataMisAlignmentEventsWithin500ms.Location = New System.Drawing.Point(481, 302)
Me.tb2DataMisAlignmentEventsWithin500ms.Name = "tb2DataMisAlignmentEventsWithin500ms"
Me.tb2DataMisAlignmentEventsWithin500ms.ReadOnly = True
Me.tb2DataMisAlignmentEventsWithin500ms.Size = New System.Drawing.Size(100, 20)
Me.tb2DataMisAlignmentEventsWithin500ms.TabIndex = 21
'
'Label2
'
Me.Label2.AutoSize = True
Me.Label2.Location = New System.Drawing.Point(12, 299)
Me.Label2.Name = "Label2"
Me.Label2.Size = New System.Drawing.Size(467, 26)
Me.Label2.TabIndex = 20
Me.Label2.Text = "Number of times that two uncorrectable data mis-allignment events occured within " & _
"500ms." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "In most cases this is the number of times that we have detec" & _
"ted the USB-serial converter fall over:"
'
'Label3
'
Me.Label3.AutoSize = True
Me.Label3.Location = New System.Drawing.Point(12, 9)
Me.Label3.Name = "Label3"
Me.Label3.Size = New System.Drawing.Size(253, 13)
Me.Label3.TabIndex = 22
Me.Label3.Text = "Note: These readings are reset on Connection only. "
'
'tbDataMisAlignmentEvents
'
Me.tbDataMisAlignmentEvents.Location = New System.Drawing.Point(481, 273)
Me.tbDataMisAlignmentEvents.Name = "tbDataMisAlignmentEvents"
Me.tbDataMisAlignmentEvents.ReadOnly = True
Me.tbDataMisAlignmentEvents.Size = New System.Drawing.Size(100, 20)
Me.tbDataMisAlignmentEvents.TabIndex = 24
'
'Label4
'
Me.Label4.AutoSize = True
Me.Label4.Location = New System.Drawing.Point(17, 276)
Me.Label4.Name = "Label4"
Me.Label4.Size = New System.Drawing.Size(462, 13)
Me.Label4.TabIndex = 23
Me.Label4.Text = "Number of uncorrectable data mis-allignment which have occured within this connec" & _
"tion session:"
'
'tbConnectionTime
'
Me.tbConnectionTime.Location = New System.Drawing.Point(481, 12)
Me.tbConnectionTime.Name = "tbConnectionTime"
Me.tbConnectionTime.ReadOnly = True
Me.tbConnectionTime.Size = New System.Drawing.Size(100, 20)
Me.tbConnectionTime.TabIndex = 26
'
'Label5
'
Me.Label5.AutoSize = True
Me.Label5.Location = New System.Drawing.Point(392, 15)
Me.Label5.Name = "Label5"
Me.Label5.Size = New System.Drawing.Size(86, 13)
Me.Label5.TabIndex = 25
Me.Label5.Text = "Connection time:"
'
'Label6
'
Me.Label6.AutoSize = True
Me.Label6.Location = New System.Drawing.Point(5, 247)
Me.Label6.Name = "Label6"
Me.Label6.Size = New System.Drawing.Size(474, 13)
Me.Label6.TabIndex = 23
Me.Label6.Text = "Number of data mis-allignment corrections that have been attempted within this con" & _
"nection session:"
'
'tbDataMisAlignmentsCorrected
'
Me.tbDataMisAlignmentsCorrected.Location = New System.Drawing.Point(481, 244)
Me.tbDataMisAlignmentsCorrected.Name = "tbDataMisAlignmentsCorrected"
Me.tbDataMisAlignmentsCorrected.ReadOnly = True
Me.tbDataMisAlignmentsCorrected.Size = New System.Drawing.Size(100, 20)
Me.tbDataMisAlignmentsCorrected.TabIndex = 24
'
'Label7
'
Me.Label7.AutoSize = True
Me.Label7.Location = New System.Drawing.Point(197, 333)
Me.Label7.Name = "Label7"
Me.Label7.Size = New System.Drawing.Size(282, 13)
Me.Label7.TabIndex = 23
Me.Label7.Text = "Number of payload packets which consist entirely of FFFF:"
'
'tbPacketsFF
'
Me.tbPacketsFF.Location = New System.Drawing.Point(481, 330)
Me.tbPacketsFF.Name = "tbPacketsFF"
Me.tbPacketsFF.ReadOnly = True
Me.tbPacketsFF.Size = New System.Drawing.Size(100, 20)
Me.tbPacketsFF.TabIndex = 24
'
'lbMessages
'
Me.lbMessages.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
Me.lbMessages.Font = New System.Drawing.Font("Consolas", 9.0!)
Me.lbMessages.FormattingEnabled = True
Me.lbMessages.ItemHeight = 14
Me.lbMessages.Location = New System.Drawing.Point(587, 9)
Me.lbMessages.Name = "lbMessages"
Me.lbMessages.ScrollAlwaysVisible = True
Me.lbMessages.Size = New System.Drawing.Size(760, 326)
Me.lbMessages.TabIndex = 28
'
'btnCopy
'
Me.btnCopy.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
Me.btnCopy.Location = New System.Drawing.Point(587, 349)
Me.btnCopy.Name = "btnCopy"
Me.btnCopy.Size = New System.Drawing.Size(120, 23)
Me.btnCopy.TabIndex = 29
Me.btnCopy.Text = "Copy to Clipboard"
Me.btnCopy.UseVisualStyleBackColor = True
'
'chkAutoScroll
'
Me.chkAutoScroll.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
Me.chkAutoScroll.AutoSize = True
Me.chkAutoScroll.Checked = True
Me.chkAutoScroll.CheckState = System.Windows.Forms.CheckState.Checked
Me.chkAutoScroll.Location = New System.Drawing.Point(1272, 349)
Me.chkAutoScroll.Name = "chkAutoScroll"
Me.chkAutoScroll.Size = New System.Drawing.Size(75, 17)
Me.chkAutoScroll.TabIndex = 30
Me.chkAutoScroll.Text = "Auto scroll"
Me.chkAutoScroll.UseVisualStyleBackColor = True
'
'Label8
'
Me.Label8.AutoSize = True
Me.Label8.Location = New System.Drawing.Point(315, 44)
Me.Label8.Name = "Label8"
Me.Label8.Size = New System.Drawing.Size(160, 13)
Me.Label8.TabIndex = 10
Me.Label8.Text = "Number of requests outstanding:"
'
'tbNumberOfRequests
'
Me.tbNumberOfRequests.Location = New System.Drawing.Point(481, 41)
Me.tbNumberOfRequests.Name = "tbNumberOfRequests"
Me.tbNumberOfRequests.ReadOnly = True
Me.tbNumberOfRequests.Size = New System.Drawing.Size(100, 20)
Me.tbNumberOfRequests.TabIndex = 11
'
'btnLogToFile
'
Me.btnLogToFile.Location = New System.Drawing.Point(714, 349)
Me.btnLogToFile.Name = "btnLogToFile"
Me.btnLogToFile.Size = New System.Drawing.Size(186, 23)
Me.btnLogToFile.TabIndex = 31
Me.btnLogToFile.Text = "Log in Site folder - Internal use only!"
Me.btnLogToFile.UseVisualStyleBackColor = True
Me.btnLogToFile.Visible = False
'
'Label9
'
Me.Label9.AutoSize = True
Me.Label9.Location = New System.Drawing.Point(142, 130)
Me.Label9.Name = "Label9"
Me.Label9.Size = New System.Drawing.Size(337, 13)
Me.Label9.TabIndex = 12
Me.Label9.Text = "Total number of messages which have been resent one or more times:"
'
'tbNumberOfMsgsReSent
'
Me.tbNumberOfMsgsReSent.Location = New System.Drawing.Point(481, 127)
Me.tbNumberOfMsgsReSent.Name = "tbNumberOfMsgsReSent"
Me.tbNumberOfMsgsReSent.ReadOnly = True
Me.tbNumberOfMsgsReSent.Size = New System.Drawing.Size(100, 20)
Me.tbNumberOfMsgsReSent.TabIndex = 13
'
'fclsCommunicationsSystemPerformance
'
Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
Me.ClientSize = New System.Drawing.Size(1359, 384)
Me.Controls.Add(Me.btnLogToFile)
Me.Controls.Add(Me.chkAutoScroll)
Me.Controls.Add(Me.btnCopy)
Me.Controls.Add(Me.tbConnectionTime)
Me.Controls.Add(Me.Label5)
Me.Controls.Add(Me.tbDataMisAlignmentsCorrected)
Me.Controls.Add(Me.Label6)
Me.Controls.Add(Me.tbPacketsFF)
Me.Controls.Add(Me.Label7)
Me.Controls.Add(Me.tbDataMisAlignmentEvents)
Me.Controls.Add(Me.Label4)
Me.Controls.Add(Me.Label3)
Me.Controls.Add(Me.tb2DataMisAlignmentEventsWithin500ms)
Me.Controls.Add(Me.Label2)
Me.Controls.Add(Me.tbBodyCRCFailures)
Me.Controls.Add(Me.Label1)
Me.Controls.Add(Me.tbMostReSendsForAMsg)
Me.Controls.Add(Me.Label11)
Me.Controls.Add(Me.tbHeaderCRCFailures)
Me.Controls.Add(Me.Label32)
Me.Controls.Add(Me.tbNumberOfMsgsReSent)
Me.Controls.Add(Me.Label9)
Me.Controls.Add(Me.tbNumberOfTxBufferMsgsReSent)
Me.Controls.Add(Me.Label22)
Me.Controls.Add(Me.tbNumberOfRequests)
Me.Controls.Add(Me.Label8)
Me.Controls.Add(Me.tbNumberOfTxBufferMsgs)
Me.Controls.Add(Me.Label12)
Me.Controls.Add(Me.lbMessages)
Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
Me.Icon = CType(resources.GetObject("$this.Icon"),System.Drawing.Icon)
Me.MaximizeBox = False
Me.MinimizeBox = False
Me.Name = "fclsCommunicationsSystemPerformance"
Me.Text = Title
Me.ResumeLayout(false)
Me.PerformLayout

End Sub
    Friend WithEvents tbMostReSendsForAMsg As System.Windows.Forms.TextBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents tbHeaderCRCFailures As System.Windows.Forms.TextBox
    Friend WithEvents Label32 As System.Windows.Forms.Label
    Friend WithEvents tbNumberOfTxBufferMsgsReSent As System.Windows.Forms.TextBox
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents tbNumberOfTxBufferMsgs As System.Windows.Forms.TextBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents tbBodyCRCFailures As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents tb2DataMisAlignmentEventsWithin500ms As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents tbDataMisAlignmentEvents As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents tbConnectionTime As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents tbDataMisAlignmentsCorrected As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents tbPacketsFF As System.Windows.Forms.TextBox
    Friend WithEvents lbMessages As System.Windows.Forms.ListBox
    Friend WithEvents btnCopy As System.Windows.Forms.Button
    Friend WithEvents chkAutoScroll As System.Windows.Forms.CheckBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents tbNumberOfRequests As System.Windows.Forms.TextBox
    Friend WithEvents btnLogToFile As System.Windows.Forms.Button
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents tbNumberOfMsgsReSent As System.Windows.Forms.TextBox
End Class
