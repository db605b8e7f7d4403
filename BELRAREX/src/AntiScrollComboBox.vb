''' <summary>
''' A combo box that ignores the mouse wheel and keeps the keyboard from changing the selection
''' while its list is closed. It also adds string helpers that insert, remove, find and locate items
''' by their text. Text is matched exactly, and removal runs from the end of the list backwards.
''' </summary>
Class AntiScrollComboBox
    Inherits ComboBox

    Private _components As System.ComponentModel.IContainer

    Sub New(ByVal components As System.ComponentModel.IContainer)
        MyBase.New()
        _components = components
    End Sub

    Public Sub New()
    End Sub

    Protected Overrides Sub OnMouseWheel(ByVal e As System.Windows.Forms.MouseEventArgs)
        ' The cast assumes the wheel arguments are HandledMouseEventArgs. Setting Handled stops
        ' the default scroll, and because the base method is never called, MouseWheel subscribers
        ' are not notified either.
        Dim he As HandledMouseEventArgs = CType(e, System.Windows.Forms.HandledMouseEventArgs)
        he.Handled = True ' don't allow the mouse to scroll the combo box
    End Sub

    Protected Overrides Sub OnKeyDown(ByVal e As KeyEventArgs)
        ' The base runs first, so KeyDown handlers still see every key before it may be
        ' suppressed.
        MyBase.OnKeyDown(e)
        ' don't allow the keyboard to scroll the combo box
        If DroppedDown Or e.Alt Then
        Else
            ' The key is dropped only when the list is closed and Alt is not held. This lets
            ' Alt+Down still open the list, and arrow keys work once it is dropped down.
            e.SuppressKeyPress = True
        End If
    End Sub

    Public Sub InsertItem(ByVal Text As String, ByVal Index As Integer)
        '.....................................................................................................
        ' Purpose: Inserts an item

        '.....................................................................................................

        Dim Item As String
        For Each Item In Me.Items
            ' A duplicate text leaves the list unchanged, so each string appears at most once
            ' through this method.
            If Item = Text Then Exit Sub
        Next
        Dim Count As Integer = Me.Items.Count
        ' An index past the end is clamped to append. For example, with 3 items an index of 10
        ' becomes 3.
        If Index > Count Then Index = Count
        Me.Items.Insert(Index, Text)

    End Sub

    Public Sub RemoveItem(ByVal Text As String)
        '.....................................................................................................
        ' Purpose: Removes a string from the list

        '.....................................................................................................


        Dim Index As Integer
        ' Walking backwards keeps RemoveAt from shifting entries not yet visited, so every
        ' matching item is removed.
        For Index = Me.Items.Count - 1 To 0 Step -1
            If Me.Items.Item(Index).ToString = Text Then
                If Me.SelectedIndex = Index Then
                    ' The mConfig interaction flag is switched off around the forced move to item
                    ' 0, then restored to its earlier value.
                    Dim ConfigChangeInteraction As Boolean = mConfig.InteractWithUserRegardingConfigSettingChanges
                    mConfig.InteractWithUserRegardingConfigSettingChanges = False
                    Me.SelectedIndex = 0
                    mConfig.InteractWithUserRegardingConfigSettingChanges = ConfigChangeInteraction
                End If
                Me.Items.RemoveAt(Index)
            End If
        Next
    End Sub

    Public Function ItemExists(ByVal Text As String) As Boolean
        '.....................................................................................................
        ' Purpose: Checks whether a string is in the combobox list

        '.....................................................................................................

        Dim Index As Integer
        For Index = Me.Items.Count - 1 To 0 Step -1
            If Me.Items.Item(Index).ToString = Text Then Return True
        Next
        Return False
    End Function


    Public Function ItemIndexPosition(ByVal Text As String) As Integer
        '.....................................................................................................
        ' Purpose: Returns the position of a string in the combobox list

        '.....................................................................................................

        Dim Index As Integer
        For Index = 0 To Me.Items.Count - 1
            Dim Item As String = Me.Items.Item(Index).ToString
            If Me.Items.Item(Index).ToString = Text Then
                Return Index
            End If
        Next
        ' No match returns 0, the same result as a match at the first item.
        Return 0
    End Function

End Class
