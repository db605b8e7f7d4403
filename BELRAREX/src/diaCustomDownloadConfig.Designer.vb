<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class diaCustomDownloadConfig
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(diaCustomDownloadConfig))
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.btnDownload = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.dtpEndDate = New System.Windows.Forms.DateTimePicker()
        Me.dtpStartDate = New System.Windows.Forms.DateTimePicker()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.chkLoggedDailySummaryData = New System.Windows.Forms.CheckBox()
        Me.chkLoggedEvents = New System.Windows.Forms.CheckBox()
        Me.chkLoggedDetailedData = New System.Windows.Forms.CheckBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.rbDateSelect = New System.Windows.Forms.RadioButton()
        Me.rbDateAll = New System.Windows.Forms.RadioButton()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.gbPhaseSelection = New System.Windows.Forms.GroupBox()
        Me.chkL4 = New System.Windows.Forms.CheckBox()
        Me.chkL3 = New System.Windows.Forms.CheckBox()
        Me.chkL2 = New System.Windows.Forms.CheckBox()
        Me.chkL1 = New System.Windows.Forms.CheckBox()
        Me.gbIncludeSlaves = New System.Windows.Forms.GroupBox()
        Me.chkIncludeSlaves = New System.Windows.Forms.CheckBox()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.gbPhaseSelection.SuspendLayout()
        Me.gbIncludeSlaves.SuspendLayout()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.btnDownload, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.btnCancel, 1, 0)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(282, 297)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(146, 29)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'btnDownload
        '
        Me.btnDownload.Location = New System.Drawing.Point(3, 3)
        Me.btnDownload.Name = "btnDownload"
        Me.btnDownload.Size = New System.Drawing.Size(67, 23)
        Me.btnDownload.TabIndex = 2
        Me.btnDownload.Text = "Download"
        Me.btnDownload.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(76, 3)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(67, 23)
        Me.btnCancel.TabIndex = 3
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'dtpEndDate
        '
        Me.dtpEndDate.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtpEndDate.Location = New System.Drawing.Point(279, 73)
        Me.dtpEndDate.Name = "dtpEndDate"
        Me.dtpEndDate.Size = New System.Drawing.Size(89, 20)
        Me.dtpEndDate.TabIndex = 1
        '
        'dtpStartDate
        '
        Me.dtpStartDate.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtpStartDate.Location = New System.Drawing.Point(111, 73)
        Me.dtpStartDate.MinDate = New Date(2000, 1, 1, 0, 0, 0, 0)
        Me.dtpStartDate.Name = "dtpStartDate"
        Me.dtpStartDate.Size = New System.Drawing.Size(89, 20)
        Me.dtpStartDate.TabIndex = 0
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.chkLoggedDailySummaryData)
        Me.GroupBox1.Controls.Add(Me.chkLoggedEvents)
        Me.GroupBox1.Controls.Add(Me.chkLoggedDetailedData)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 12)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(416, 77)
        Me.GroupBox1.TabIndex = 4
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Type of logged data to download:"
        '
        'chkLoggedDailySummaryData
        '
        Me.chkLoggedDailySummaryData.AutoSize = True
        Me.chkLoggedDailySummaryData.Location = New System.Drawing.Point(241, 34)
        Me.chkLoggedDailySummaryData.Name = "chkLoggedDailySummaryData"
        Me.chkLoggedDailySummaryData.Size = New System.Drawing.Size(121, 17)
        Me.chkLoggedDailySummaryData.TabIndex = 2
        Me.chkLoggedDailySummaryData.Text = "Daily Summary Data"
        Me.chkLoggedDailySummaryData.UseVisualStyleBackColor = True
        '
        'chkLoggedEvents
        '
        Me.chkLoggedEvents.AutoSize = True
        Me.chkLoggedEvents.Checked = True
        Me.chkLoggedEvents.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkLoggedEvents.Location = New System.Drawing.Point(27, 34)
        Me.chkLoggedEvents.Name = "chkLoggedEvents"
        Me.chkLoggedEvents.Size = New System.Drawing.Size(59, 17)
        Me.chkLoggedEvents.TabIndex = 0
        Me.chkLoggedEvents.Text = "Events"
        Me.chkLoggedEvents.UseVisualStyleBackColor = True
        '
        'chkLoggedDetailedData
        '
        Me.chkLoggedDetailedData.AutoSize = True
        Me.chkLoggedDetailedData.Location = New System.Drawing.Point(118, 34)
        Me.chkLoggedDetailedData.Name = "chkLoggedDetailedData"
        Me.chkLoggedDetailedData.Size = New System.Drawing.Size(91, 17)
        Me.chkLoggedDetailedData.TabIndex = 1
        Me.chkLoggedDetailedData.Text = "Detailed Data"
        Me.chkLoggedDetailedData.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.rbDateSelect)
        Me.GroupBox2.Controls.Add(Me.rbDateAll)
        Me.GroupBox2.Controls.Add(Me.Label3)
        Me.GroupBox2.Controls.Add(Me.Label2)
        Me.GroupBox2.Controls.Add(Me.dtpStartDate)
        Me.GroupBox2.Controls.Add(Me.dtpEndDate)
        Me.GroupBox2.Location = New System.Drawing.Point(12, 95)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(416, 107)
        Me.GroupBox2.TabIndex = 5
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Time period to download:"
        '
        'rbDateSelect
        '
        Me.rbDateSelect.AutoSize = True
        Me.rbDateSelect.Location = New System.Drawing.Point(27, 48)
        Me.rbDateSelect.Name = "rbDateSelect"
        Me.rbDateSelect.Size = New System.Drawing.Size(117, 17)
        Me.rbDateSelect.TabIndex = 8
        Me.rbDateSelect.Text = "Specific date range"
        Me.rbDateSelect.UseVisualStyleBackColor = True
        '
        'rbDateAll
        '
        Me.rbDateAll.AutoSize = True
        Me.rbDateAll.Checked = True
        Me.rbDateAll.Location = New System.Drawing.Point(27, 25)
        Me.rbDateAll.Name = "rbDateAll"
        Me.rbDateAll.Size = New System.Drawing.Size(82, 17)
        Me.rbDateAll.TabIndex = 8
        Me.rbDateAll.TabStop = True
        Me.rbDateAll.Text = "All Available"
        Me.rbDateAll.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(222, 76)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(55, 13)
        Me.Label3.TabIndex = 7
        Me.Label3.Text = "End Date:"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(51, 76)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(58, 13)
        Me.Label2.TabIndex = 6
        Me.Label2.Text = "Start Date:"
        '
        'gbPhaseSelection
        '
        Me.gbPhaseSelection.Controls.Add(Me.chkL4)
        Me.gbPhaseSelection.Controls.Add(Me.chkL3)
        Me.gbPhaseSelection.Controls.Add(Me.chkL2)
        Me.gbPhaseSelection.Controls.Add(Me.chkL1)
        Me.gbPhaseSelection.Location = New System.Drawing.Point(12, 208)
        Me.gbPhaseSelection.Name = "gbPhaseSelection"
        Me.gbPhaseSelection.Size = New System.Drawing.Size(416, 77)
        Me.gbPhaseSelection.TabIndex = 4
        Me.gbPhaseSelection.TabStop = False
        Me.gbPhaseSelection.Text = "Phases to download:"
        '
        'chkL4
        '
        Me.chkL4.AutoSize = True
        Me.chkL4.Location = New System.Drawing.Point(267, 34)
        Me.chkL4.Name = "chkL4"
        Me.chkL4.Size = New System.Drawing.Size(46, 17)
        Me.chkL4.TabIndex = 0
        Me.chkL4.Text = "Split"
        Me.chkL4.UseVisualStyleBackColor = True
        '
        'chkL3
        '
        Me.chkL3.AutoSize = True
        Me.chkL3.Location = New System.Drawing.Point(187, 34)
        Me.chkL3.Name = "chkL3"
        Me.chkL3.Size = New System.Drawing.Size(38, 17)
        Me.chkL3.TabIndex = 0
        Me.chkL3.Text = "L3"
        Me.chkL3.UseVisualStyleBackColor = True
        '
        'chkL2
        '
        Me.chkL2.AutoSize = True
        Me.chkL2.Location = New System.Drawing.Point(107, 34)
        Me.chkL2.Name = "chkL2"
        Me.chkL2.Size = New System.Drawing.Size(38, 17)
        Me.chkL2.TabIndex = 0
        Me.chkL2.Text = "L2"
        Me.chkL2.UseVisualStyleBackColor = True
        '
        'chkL1
        '
        Me.chkL1.AutoSize = True
        Me.chkL1.Checked = True
        Me.chkL1.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkL1.Location = New System.Drawing.Point(27, 34)
        Me.chkL1.Name = "chkL1"
        Me.chkL1.Size = New System.Drawing.Size(38, 17)
        Me.chkL1.TabIndex = 0
        Me.chkL1.Text = "L1"
        Me.chkL1.UseVisualStyleBackColor = True
        '
        'gbIncludeSlaves
        '
        Me.gbIncludeSlaves.Controls.Add(Me.chkIncludeSlaves)
        Me.gbIncludeSlaves.Location = New System.Drawing.Point(13, 291)
        Me.gbIncludeSlaves.Name = "gbIncludeSlaves"
        Me.gbIncludeSlaves.Size = New System.Drawing.Size(252, 44)
        Me.gbIncludeSlaves.TabIndex = 6
        Me.gbIncludeSlaves.TabStop = False
        Me.gbIncludeSlaves.Text = "Workers"
        '
        'chkIncludeSlaves
        '
        Me.chkIncludeSlaves.AutoSize = True
        Me.chkIncludeSlaves.Location = New System.Drawing.Point(26, 17)
        Me.chkIncludeSlaves.Name = "chkIncludeSlaves"
        Me.chkIncludeSlaves.Size = New System.Drawing.Size(156, 17)
        Me.chkIncludeSlaves.TabIndex = 0
        Me.chkIncludeSlaves.Text = "Include data on all Workers"
        Me.chkIncludeSlaves.UseVisualStyleBackColor = True
        '
        'diaCustomDownloadConfig
        '
        Me.AcceptButton = Me.btnDownload
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(440, 338)
        Me.Controls.Add(Me.gbIncludeSlaves)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.gbPhaseSelection)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "diaCustomDownloadConfig"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Custom Download Configuration"
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.gbPhaseSelection.ResumeLayout(False)
        Me.gbPhaseSelection.PerformLayout()
        Me.gbIncludeSlaves.ResumeLayout(False)
        Me.gbIncludeSlaves.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents dtpEndDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents dtpStartDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents chkLoggedEvents As System.Windows.Forms.CheckBox
    Friend WithEvents chkLoggedDetailedData As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents btnDownload As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents chkLoggedDailySummaryData As System.Windows.Forms.CheckBox
    Friend WithEvents gbPhaseSelection As System.Windows.Forms.GroupBox
    Friend WithEvents chkL1 As System.Windows.Forms.CheckBox
    Friend WithEvents chkL4 As System.Windows.Forms.CheckBox
    Friend WithEvents chkL3 As System.Windows.Forms.CheckBox
    Friend WithEvents chkL2 As System.Windows.Forms.CheckBox
    Friend WithEvents rbDateSelect As System.Windows.Forms.RadioButton
    Friend WithEvents rbDateAll As System.Windows.Forms.RadioButton
    Friend WithEvents gbIncludeSlaves As System.Windows.Forms.GroupBox
    Friend WithEvents chkIncludeSlaves As System.Windows.Forms.CheckBox
End Class
