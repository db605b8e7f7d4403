Partial Module mMultiPhase

    ''' <summary>
    ''' Phase label codes held by each unit (&amp;HC0EE). 0 is a unit outside any structure and 1 to
    ''' 4 are the system managers of L1, L2, L3 and the split phase. Workers are numbered
    ''' 5 + 4 × position on L1, 6 + 4 × position on L2, 7 + 4 × position on L3 and 8 + 4 × position
    ''' on the split phase, the numbering AssignAllPhasesFromSite writes: First/Second/Third/Fourth
    ''' is the phase and the L2/L3/L4 suffix is the worker position 0/1/2.
    ''' </summary>
    Friend Enum enMultiPhase As UShort
        NotInAStructure = 0
        SystemManagerL1 = 1
        SystemManagerL2 = 2
        SystemManagerL3 = 3
        SystemManagerL4 = 4
        FirstSlaveL2 = 5
        SecondSlaveL2 = 6
        ThirdSlaveL2 = 7
        FourthSlaveL2 = 8
        FirstSlaveL3 = 9
        SecondSlaveL3 = 10
        ThirdSlaveL3 = 11
        FourthSlaveL3 = 12
        FirstSlaveL4 = 13
        SecondSlaveL4 = 14
        ThirdSlaveL4 = 15
        FourthSlaveL4 = 16
    End Enum

    ''' <summary>
    ''' Site structure codes held in CurrentMultiPhaseSiteStructure (see MultiPhaseCheckOk:
    ''' 0 Disabled, 1 Multi Single Phase, 2 Two Phase, 3 Three Phase, 4 Three Phase + Split,
    ''' 5 Split Phase). The single-phase structure is code 1.
    ''' </summary>
    Friend Enum MultiPhaseSiteStructure As UShort
        AS4777_SinglePhase = 1
    End Enum

End Module
