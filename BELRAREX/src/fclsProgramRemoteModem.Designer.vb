<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class fclsProgramRemoteModem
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
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(fclsProgramRemoteModem))
        Me.lblPort1Baudrate = New System.Windows.Forms.Label
        Me.Label375 = New System.Windows.Forms.Label
        Me.btnProgramModem = New System.Windows.Forms.Button
        Me.Label1 = New System.Windows.Forms.Label
        Me.SerialPort1 = New BELRAREX.ModemSerialPort(Me.components)
        Me.lblModemProgMainInfo = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.lblModemProgBaudInfo = New System.Windows.Forms.Label
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.btnCloseModemProgrammer = New System.Windows.Forms.Button
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.cbBaudrate = New BELRAREX.AntiScrollComboBox(Me.components)
        Me.cbModem = New BELRAREX.AntiScrollComboBox(Me.components)
        Me.cbComPort = New BELRAREX.AntiScrollComboBox(Me.components)
        Me.Panel1.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblPort1Baudrate
        '
        Me.lblPort1Baudrate.AutoSize = True
        Me.lblPort1Baudrate.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPort1Baudrate.Location = New System.Drawing.Point(429, 28)
        Me.lblPort1Baudrate.Name = "lblPort1Baudrate"
        Me.lblPort1Baudrate.Size = New System.Drawing.Size(71, 13)
        Me.lblPort1Baudrate.TabIndex = 101
        Me.lblPort1Baudrate.Tag = ""
        Me.lblPort1Baudrate.Text = "Baud Rate:"
        '
        'Label375
        '
        Me.Label375.AutoSize = True
        Me.Label375.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label375.Location = New System.Drawing.Point(429, 43)
        Me.Label375.Name = "Label375"
        Me.Label375.Size = New System.Drawing.Size(90, 13)
        Me.Label375.TabIndex = 102
        Me.Label375.Text = "[1200 - 57600b/s]"
        '
        'btnProgramModem
        '
        Me.btnProgramModem.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnProgramModem.Location = New System.Drawing.Point(471, 361)
        Me.btnProgramModem.Name = "btnProgramModem"
        Me.btnProgramModem.Size = New System.Drawing.Size(128, 24)
        Me.btnProgramModem.TabIndex = 104
        Me.btnProgramModem.Text = "Program Modem"
        Me.btnProgramModem.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(429, 43)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(65, 13)
        Me.Label1.TabIndex = 106
        Me.Label1.Tag = ""
        Me.Label1.Text = "COM Port:"
        '
        'SerialPort1
        '
        '
        'lblModemProgMainInfo
        '
        Me.lblModemProgMainInfo.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblModemProgMainInfo.Location = New System.Drawing.Point(13, 15)
        Me.lblModemProgMainInfo.Name = "lblModemProgMainInfo"
        Me.lblModemProgMainInfo.Size = New System.Drawing.Size(586, 59)
        Me.lblModemProgMainInfo.TabIndex = 107
        Me.lblModemProgMainInfo.Text = "The Remote Modem Programmer stores suitable settings into a modem to allow it to " & _
            "be plugged directly into an SP PRO."
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(6, 12)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(402, 70)
        Me.Label3.TabIndex = 108
        Me.Label3.Text = "Select the model of the modem which you wish to program."
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(429, 43)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(89, 13)
        Me.Label4.TabIndex = 110
        Me.Label4.Tag = ""
        Me.Label4.Text = "Modem Model:"
        '
        'Label5
        '
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(6, 11)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(402, 70)
        Me.Label5.TabIndex = 111
        Me.Label5.Text = "Select the COM Port which you have connected the modem to for programming."
        '
        'lblModemProgBaudInfo
        '
        Me.lblModemProgBaudInfo.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblModemProgBaudInfo.Location = New System.Drawing.Point(6, 11)
        Me.lblModemProgBaudInfo.Name = "lblModemProgBaudInfo"
        Me.lblModemProgBaudInfo.Size = New System.Drawing.Size(402, 70)
        Me.lblModemProgBaudInfo.TabIndex = 112
        Me.lblModemProgBaudInfo.Text = "Select the baud rate which you wish to program the modem to. " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Note: The Rem" & _
            "ote Modem and the SP PRO Port must be set to the same baud rate."
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.btnCloseModemProgrammer)
        Me.Panel1.Controls.Add(Me.GroupBox3)
        Me.Panel1.Controls.Add(Me.lblModemProgMainInfo)
        Me.Panel1.Controls.Add(Me.GroupBox2)
        Me.Panel1.Controls.Add(Me.btnProgramModem)
        Me.Panel1.Controls.Add(Me.GroupBox1)
        Me.Panel1.Location = New System.Drawing.Point(1, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(613, 401)
        Me.Panel1.TabIndex = 113
        '
        'btnCloseModemProgrammer
        '
        Me.btnCloseModemProgrammer.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCloseModemProgrammer.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCloseModemProgrammer.Location = New System.Drawing.Point(16, 361)
        Me.btnCloseModemProgrammer.Name = "btnCloseModemProgrammer"
        Me.btnCloseModemProgrammer.Size = New System.Drawing.Size(392, 24)
        Me.btnCloseModemProgrammer.TabIndex = 117
        Me.btnCloseModemProgrammer.Text = "Close Remote Modem Programmer Window"
        Me.btnCloseModemProgrammer.UseVisualStyleBackColor = True
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.lblModemProgBaudInfo)
        Me.GroupBox3.Controls.Add(Me.lblPort1Baudrate)
        Me.GroupBox3.Controls.Add(Me.Label375)
        Me.GroupBox3.Controls.Add(Me.cbBaudrate)
        Me.GroupBox3.Location = New System.Drawing.Point(13, 252)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(586, 89)
        Me.GroupBox3.TabIndex = 116
        Me.GroupBox3.TabStop = False
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Label3)
        Me.GroupBox2.Controls.Add(Me.cbModem)
        Me.GroupBox2.Controls.Add(Me.Label4)
        Me.GroupBox2.Location = New System.Drawing.Point(13, 74)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(586, 89)
        Me.GroupBox2.TabIndex = 115
        Me.GroupBox2.TabStop = False
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.cbComPort)
        Me.GroupBox1.Location = New System.Drawing.Point(13, 163)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(586, 89)
        Me.GroupBox1.TabIndex = 114
        Me.GroupBox1.TabStop = False
        '
        'cbBaudrate
        '
        Me.cbBaudrate.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbBaudrate.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbBaudrate.FormattingEnabled = True
        Me.cbBaudrate.Items.AddRange(New Object() {"1200", "2400", "4800", "9600", "19200", "38400", "57600"})
        Me.cbBaudrate.Location = New System.Drawing.Point(429, 59)
        Me.cbBaudrate.Name = "cbBaudrate"
        Me.cbBaudrate.Size = New System.Drawing.Size(145, 21)
        Me.cbBaudrate.TabIndex = 103
        '
        'cbModem
        '
        Me.cbModem.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbModem.FormattingEnabled = True
        Me.cbModem.Items.AddRange(New Object() {"NetComm Roadster V.92", "modmax 3G/NextG", "intermax 3G/NextG"})
        Me.cbModem.Location = New System.Drawing.Point(429, 59)
        Me.cbModem.Name = "cbModem"
        Me.cbModem.Size = New System.Drawing.Size(145, 21)
        Me.cbModem.TabIndex = 109
        '
        'cbComPort
        '
        Me.cbComPort.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbComPort.FormattingEnabled = True
        Me.cbComPort.Location = New System.Drawing.Point(429, 59)
        Me.cbComPort.Name = "cbComPort"
        Me.cbComPort.Size = New System.Drawing.Size(145, 21)
        Me.cbComPort.TabIndex = 105
        '
        'fclsProgramRemoteModem
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCloseModemProgrammer
        Me.ClientSize = New System.Drawing.Size(615, 400)
        Me.Controls.Add(Me.Panel1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MaximumSize = New System.Drawing.Size(631, 438)
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(631, 438)
        Me.Name = "fclsProgramRemoteModem"
        Me.ShowInTaskbar = False
        Me.Text = "Remote Modem Programmer - "
        Me.Panel1.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents cbBaudrate As BELRAREX.AntiScrollComboBox
    Friend WithEvents lblPort1Baudrate As System.Windows.Forms.Label
    Friend WithEvents Label375 As System.Windows.Forms.Label
    Friend WithEvents btnProgramModem As System.Windows.Forms.Button
    Friend WithEvents cbComPort As BELRAREX.AntiScrollComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents SerialPort1 As BELRAREX.ModemSerialPort
    Friend WithEvents lblModemProgMainInfo As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents cbModem As BELRAREX.AntiScrollComboBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents lblModemProgBaudInfo As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents btnCloseModemProgrammer As System.Windows.Forms.Button
End Class
