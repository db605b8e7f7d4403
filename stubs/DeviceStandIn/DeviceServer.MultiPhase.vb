' A stand-in for the multi-phase side of the inverter: the comms card of the unit the program talks
' to is the gateway to the other units of a multi-phase system. It holds the list of their serials
' (&HDF50, 64 low/high pairs, 0 ends the list), rebuilds it on a write of 1 to &HDFDF, and a write
' of a unit's ID (its place in the list) to &HDFDE sends every later read and write to that unit's
' own register set. The gateway's registers (&HDF00-&HDFFF) are the same whichever unit is chosen.
' A silent unit answers nothing; neither does an ID with no unit behind it. With one unit (the
' default) none of this is active and the server behaves as a single unit.
Imports System.Collections.Generic

Partial Public Class DeviceServer

    Public Const SerialListAddress As UInteger = &HDF50UI
    Public Const GatewayAddress As UInteger = &HDFDEUI
    Public Const RebuildSerialListAddress As UInteger = &HDFDFUI
    ''' <summary>The gateway ID written in place of 1 while the program sprays and prays.</summary>
    Private Const SprayAndPrayID As Integer = 767

    ''' <summary>The register sets of the units behind the gateway, by ID; the chosen unit's set
    ''' is the one in Registers, so (SelectedUnit) is not up to date while chosen. Empty with one
    ''' unit.</summary>
    Private ReadOnly UnitSets As New List(Of Dictionary(Of UInteger, UShort))
    Private SelectedUnit As Integer
    ''' <summary>The ID of the unit that answers nothing (-1: none).</summary>
    Private SilentUnit As Integer = -1

    ''' <summary>Makes Count units behind the gateway from the present registers: each a copy with
    ''' its own serial (123456 + ID) and its own AC load power (1.5 kW more per ID), all with a
    ''' comms card (software 3.10, which runs a multi-phase system) that lists them.</summary>
    Public Sub SetUnits(count As Integer, Optional silent As Integer = -1)
        SyncLock Registers
            SilentUnit = silent
            UnitSets.Clear()
            If count <= 1 Then Return
            Registers(&HA01BUI) = 310         ' comms card software 3.10
            Registers(&HA231UI) = 1           ' AC input safety monitor: switch closed
            For id = 0 To count - 1
                Dim unit As New Dictionary(Of UInteger, UShort)(Registers)
                Dim serial As Integer = 123456 + id
                unit(&HA05EUI) = CUShort(serial And &HFFFF)
                unit(&HA05FUI) = CUShort(serial >> 16)
                unit(&HA07AUI) = CUShort(4915 * (id + 1)) : unit(&HA0E7UI) = unit(&HA07AUI)
                UnitSets.Add(unit)
            Next
            SelectedUnit = -1
            SelectUnitLocked(0)
            RebuildSerialListLocked()
        End SyncLock
    End Sub

    ''' <summary>A word of one unit's set, whichever unit is chosen.</summary>
    Public Function UnitWord(id As Integer, address As UInteger) As UShort
        SyncLock Registers
            If UnitSets.Count = 0 OrElse id = SelectedUnit Then Return ReadWordLocked(address)
            Dim value As UShort
            UnitSets(id).TryGetValue(address, value)
            Return value
        End SyncLock
    End Function

    ''' <summary>Sets a word of one unit's set, whichever unit is chosen.</summary>
    Public Sub SetUnitWord(id As Integer, address As UInteger, value As UShort)
        SyncLock Registers
            If UnitSets.Count = 0 OrElse id = SelectedUnit Then Registers(address) = value Else UnitSets(id)(address) = value
        End SyncLock
    End Sub

    Private Shared Function IsGatewayAddress(address As UInteger) As Boolean
        Return address >= &HDF00UI AndAlso address <= &HDFFFUI
    End Function

    ''' <summary>True when a frame at this address goes to a unit that does not answer.</summary>
    Private Function IsForSilentUnit(address As UInteger) As Boolean
        If UnitSets.Count = 0 OrElse IsGatewayAddress(address) Then Return False
        Return SelectedUnit = SilentUnit OrElse SelectedUnit >= UnitSets.Count
    End Function

    ''' <summary>What a write to the gateway sets going (Registers locked).</summary>
    Private Sub AfterMultiPhaseWriteLocked(address As UInteger, n As Integer)
        If UnitSets.Count = 0 Then Return
        If address <= GatewayAddress AndAlso address + CUInt(n) > GatewayAddress Then
            Dim id As Integer = Registers(GatewayAddress)
            SelectUnitLocked(If(id = SprayAndPrayID, 1, id))
        End If
        If address <= RebuildSerialListAddress AndAlso address + CUInt(n) > RebuildSerialListAddress AndAlso Registers(RebuildSerialListAddress) = 1 Then
            RebuildSerialListLocked()
        End If
    End Sub

    ''' <summary>Parks the chosen unit's words in its set and brings in those of unit id; the
    ''' gateway's own words stay. An id with no unit keeps the last set in place, unanswered.</summary>
    Private Sub SelectUnitLocked(id As Integer)
        If id = SelectedUnit Then Return
        If SelectedUnit >= 0 AndAlso SelectedUnit < UnitSets.Count Then
            Dim parked = UnitSets(SelectedUnit)
            parked.Clear()
            For Each kv In Registers
                If Not IsGatewayAddress(kv.Key) Then parked(kv.Key) = kv.Value
            Next
        End If
        SelectedUnit = id
        If id >= UnitSets.Count Then Return
        For Each address In New List(Of UInteger)(Registers.Keys)
            If Not IsGatewayAddress(address) Then Registers.Remove(address)
        Next
        For Each kv In UnitSets(id)
            Registers(kv.Key) = kv.Value
        Next
    End Sub

    ''' <summary>Lists every unit on the card's bus by ID, a silent one too (it is there, it
    ''' just does not answer), zeros after; then marks the rebuild done.</summary>
    Private Sub RebuildSerialListLocked()
        For index As UInteger = 0 To 127
            Dim id As Integer = CInt(index \ 2UI)
            Dim serial As Integer = If(id < UnitSets.Count, 123456 + id, 0)
            Registers(SerialListAddress + index) = CUShort(If(index Mod 2UI = 0, serial And &HFFFF, serial >> 16))
        Next
        Registers(RebuildSerialListAddress) = 0
    End Sub

End Class
