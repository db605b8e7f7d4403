''' <summary>
''' Shows a grid of numbered check boxes, four per row, on a black panel, one box per monitor. The
''' text of each box, N, maps to the zero-based ID N-1. ACISMValue stores a switch state and colours
''' that box, SetSerial sets its tooltip, and Clear and SetLengthOfUnknown reset every box. A left
''' double-click on a box asks mMultiPhase to flash the front-panel LEDs for the matching serial.
''' Callers must set Parent and location to place the panel on a form.
''' </summary>
Public Class clsACISM_Display

    'Monitor positions
    Friend WithEvents PnlBorder As New Panel

    ''' <summary>
    ''' Both arrays hold 64 entries, indexes 0 to 63. ACISMValue indexes SwitchState directly, so an
    ''' ID above 63 throws.
    ''' </summary>
    Dim MonitorState() As UShort = New UShort(63) {}
    Dim SwitchState() As UShort = New UShort(63) {}
    Dim Colour_Enabled As Drawing.Color = Color.LightGreen
    Dim Colour_Disabled As Drawing.Color = Color.Red
    Dim Colour_Mixed As Drawing.Color = Color.DarkOrange
    Dim Colour_Unknown As Drawing.Color = Color.LightGray
    Dim Colour_Blank As Drawing.Color = Color.White

    Private ValueValue As UShort
    Private NewValueValue As UShort

    'Constructor
    Public Sub New(ByVal Cells As Integer)
        Dim BoxSize As Integer = 33
        Dim BoxesInRowCount As Integer = 4
        Dim BoxesInColumnCount As Integer = 1
        Dim Row As Integer
        Dim Column As Integer
        Dim Box As Integer

        'Ensure whole rows are specified
        Cells = CInt(Math.Ceiling(Cells / BoxesInRowCount) * BoxesInRowCount)

        'Set the number of rows in the panel dependent on the number of
        'info cells specified in the caller
        BoxesInColumnCount = CInt(Cells / BoxesInRowCount)
        ' Boxes are 32 px on a 33 px pitch, offset by 1, so the black background shows as 1 px
        ' grid lines. Four columns give a width of 133.
        PnlBorder.Size = New Size(BoxSize * BoxesInRowCount + 1, BoxSize * BoxesInColumnCount + 1)

        'Check boxes as monitors
        Box = 0
        For Row = 0 To BoxesInColumnCount - 1
            For Column = 0 To BoxesInRowCount - 1
                ' Numbering starts at 1 and runs row by row, left to right.
                Box = Box + 1
                Dim cbMon As New clsNumberedCheckBox(BoxSize - 1, BoxSize - 1)
                cbMon.Text = Box.ToString
                cbMon.Name = "ThisBox" & cbMon.Text
                cbMon.Parent = PnlBorder
                cbMon.Location = New Point(BoxSize * Column + 1, BoxSize * Row + 1)
                AddHandler cbMon.MouseDown, AddressOf ACISM_ClickHandler
            Next Column
        Next Row

        PnlBorder.BackColor = Color.Black

    End Sub

    Default Public WriteOnly Property SetSerial(ByVal ID As UShort) As String
        Set(ByVal value As String)
            ' An empty text is ignored, so tooltips are cleared only by Clear and
            ' SetLengthOfUnknown.
            If value = "" Then Exit Property
            Dim cbMon As clsNumberedCheckBox
            For Each cbMon In PnlBorder.Controls
                ' Subtracting 1 turns the displayed box number into the zero-based ID.
                Dim BoxID As UShort = CUShort(Val(cbMon.Text) - 1)
                If BoxID = ID Then
                    fclsMain.ToolTip1.SetToolTip(cbMon, value)
                    Exit For
                End If
            Next

        End Set
    End Property

    Public Property ACISMValue(ByVal ID As UShort) As UShort
        Get
            Return SwitchState(ID)
        End Get

        Set(ByVal value As UShort)
            ' The state is stored before the box is coloured. A value of 0 gives red, 1 gives
            ' green, and any other value gives grey.
            SwitchState(ID) = value
            Dim cbMon As clsNumberedCheckBox
            For Each cbMon In PnlBorder.Controls
                Dim BoxID As UShort = CUShort(Val(cbMon.Text) - 1)
                If BoxID = ID Then
                    Select Case value
                        Case 0
                            cbMon.BackColor = Colour_Disabled
                        Case 1
                            cbMon.BackColor = Colour_Enabled
                        Case Else
                            cbMon.BackColor = Colour_Unknown
                    End Select
                    Exit For
                End If
            Next

        End Set
    End Property

    Public Property Value() As UShort
        Get
            ' Only stored and returned; no method shown here reads it.
            Return ValueValue
        End Get
        Set(ByVal value As UShort)
            ValueValue = value
        End Set
    End Property

    Public ReadOnly Property newvalue() As UShort
        Get
            Return NewValueValue
        End Get
    End Property

    'Position
    Public Property Parent() As Control
        Get
            Return PnlBorder.Parent
        End Get

        Set(ByVal value As Control)
            PnlBorder.Parent = value
        End Set
    End Property

    Public Property location() As Point
        Get
            Return PnlBorder.Location
        End Get

        Set(ByVal value As Point)
            PnlBorder.Location = value
        End Set
    End Property

    Public Event MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs)

    Private Sub ACISM_ClickHandler(ByVal sender As Object, ByVal e As MouseEventArgs)
        Dim cb As clsNumberedCheckBox = CType(sender, clsNumberedCheckBox)

        ' Right clicks are ignored. The lists must all exist, the two monitor lists must be the
        ' same length, and the ID must be within the serial and state lists.
        If e.Button = MouseButtons.Right Then Return
        If mMultiPhase.MultiPhaseListOfACISMonitorStates Is Nothing Then Return
        If mMultiPhase.MultiPhaseListOfACISMonitorSwitchStates Is Nothing Then Return
        If mMultiPhase.MultiPhaseListOfSerials Is Nothing Then Return
        If mMultiPhase.MultiPhaseListOfACISMonitorSwitchStates.Length <> mMultiPhase.MultiPhaseListOfACISMonitorStates.Length Then Return
        Dim SerialID As UShort = CUShort(Val(cb.Text) - 1)
        If SerialID >= mMultiPhase.MultiPhaseListOfSerials.GetLength(0) Or SerialID >= mMultiPhase.MultiPhaseListOfACISMonitorStates.GetLength(0) Then Return
        If mMultiPhase.MultiPhaseListOfACISMonitorSwitchStates(SerialID) Is Nothing Then Return
        ' Only a double-click reaches the LED identify call, which passes 3000.
        If e.Clicks = 2 Then
            mMultiPhase.IdentifyFrontPanelLeds(mMultiPhase.MultiPhaseListOfSerials(SerialID), 3000)
        End If
    End Sub


    Friend Sub Clear()
        Dim cbMon As clsNumberedCheckBox
        For Each cbMon In PnlBorder.Controls
            ' Every box goes white and loses its tooltip, whatever its earlier state.
            cbMon.BackColor = Colour_Blank
            fclsMain.ToolTip1.SetToolTip(cbMon, "")
        Next

    End Sub

    Public Sub SetLengthOfUnknown(ByVal Length As Integer)
        Dim cbMon As clsNumberedCheckBox
        For Each cbMon In PnlBorder.Controls
            ' No minus 1 here, so the displayed number is compared directly. For example, Length =
            ' 5 greys boxes 1 to 5 and whitens the rest.
            Dim BoxID As UShort = CUShort(Val(cbMon.Text))
            If BoxID <= Length Then
                cbMon.BackColor = Colour_Unknown
            Else
                cbMon.BackColor = Colour_Blank
            End If
            fclsMain.ToolTip1.SetToolTip(cbMon, "")
        Next

    End Sub
End Class
