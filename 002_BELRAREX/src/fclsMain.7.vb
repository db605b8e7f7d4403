''' <summary>
''' The connection widgets on the Site tab, the USB device list, and what the data tabs show or hide
''' for the unit that is connected.
''' </summary>
Partial Public Class fclsMain

    Friend Sub UpdateConnectionSettings()
    End Sub

    Friend Sub BuildNativeUSBList(ByVal cb As ComboBox)
    End Sub

    Friend Function GetUsbDeviceIndex(ByVal cb As ComboBox) As Integer
        Return -1
    End Function

    Friend Function USBShortModelFromFriendlyName(ByVal FriendlyName As String) As String
        Return ""
    End Function

    Friend Sub UpdateUsbDeviceComboBoxFromUsbDeviceList(ByVal cb As ComboBox, ByVal SelectFirst As Boolean, ByVal ForFirmwareUpdate As Boolean)
    End Sub

    Friend Sub ShowOrHideKacoDataviewGroupBoxes(ByVal DisplayControlNameForDebug As Boolean)
    End Sub

    Friend Sub ShowOrHideMultiPhaseSelector()
    End Sub

    Friend Sub ShowOrHideUnreleasedAMPFeatures()
    End Sub

    Friend Function getTextOfInputHeadingLabel(ByVal Page As TabPage, ByVal cb As ComboBox) As String
        Return cb.Text
    End Function

    Friend Function GetTextOfOutputHeadingLabel(ByVal Page As TabPage, ByVal cb As ComboBox) As String
        Return cb.Text
    End Function

    Friend Sub EnableOrDisableInstallerOnlyServiceSettings()
    End Sub

End Class
