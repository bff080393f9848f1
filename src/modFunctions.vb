Module modFunctions
    ''' <summary>
    ''' Protocol command codes. Every value fits in one byte, although the enum itself is
    ''' Integer-based.
    ''' </summary>
    Public Enum ECommands
        cmdAck = &H41
        cmdNAK = &H4E

        cmdWIB = &H11
        cmdRIB = &H10

        cmdGetInternalDiagnostics = &H18
        cmdCRC = &H19
        cmdTestReport = &H24
        cmdDSTStatus = &H25
        cmdPMFU = &H26
        cmdPutDateTime = &H1C
        cmdFactorydefault = &H17
        cmdSendPasscode = &H1D
        cmdGetVerInfo = &H16
        cmdAuth = &H1E
        cmdGetEventlog = &H1A
        ''' <summary>
        ''' Shares &amp;H26 with cmdPMFU, so a received &amp;H26 cannot tell the two apart and
        ''' ToString may return either name.
        ''' </summary>
        cmdGetPanelMinUTC = &H26
        cmdPutPanelMinUTC = &H27
        cmdGETPANEL_DATETIME = &H1B
        ''' <summary>
        ''' Same code as cmdPutDateTime; both names send an identical &amp;H1C.
        ''' </summary>
        cmdCHANGE_DATETIME = &H1C
        cmdREQ_PANELSTAT = &H28

        cmdGetWSNHubStatus = &H3C
        cmdControlCentre = &H3D
        cmdTestCommPathIntegrity = &H3E
        cmdGetChallenge = &H3F
        cmdEstablishConnection = &H40
        ''' <summary>
        ''' Same value as cmdAck, so mapping an &amp;H41 byte back to a name is ambiguous.
        ''' </summary>
        cmdConfigIntDiag = &H41
        cmdGetFlags = &H43

        cmdEndSession = &HEE    'Reserved for future USE.

        ''' <summary>
        ''' Zero is the default of any ECommands variable, so an unset command equals cmdEXECUTE
        ''' (and cmdDSTstat).
        ''' </summary>
        cmdEXECUTE = &H0

        cmdDSTstat = &H0

        'EZ Simulator Commands Sets
        cmdEZDiagArmingState = &H12
        cmdEZAreaStat = &H13
        cmdEZPointStat = &H14
        cmdEZResetEventAlert = &H15
        cmdEZSetOutput = &H1F
        cmdEZDiagEZUnBypassPoint = &H20
        cmdEZDiagSetChimeMode = &H21
        cmdEZDiagResetSensors = &H22
        cmdEZDiagSilenceAlarms = &H23
        cmdEZDiagFireAndBurgState = &H29
        cmdEZDiagUnAckPts = &H2A
        cmdEZDiagPtTrbls = &H2B
        cmdEZDiagPtBypassed = &H2C
        cmdEZDiagPtTampered = &H2D
        cmdEZDiagWSNPtLowBatt = &H2E
        cmdEZDiagChimeModeStat = &H2F
        cmdEZDiagPtElecStat = &H30
        cmdEZDiagWSNPtBattStat = &H31
        cmdEZDiagWSNPtTrblStat = &H32
        cmdEZDiagReadMicroprocessorIDCode = &H33
        cmdEZDiagWSNPtExtPowStat = &H34
        cmdEZDiagEZBypassPoint = &H35
        cmdEZDiagOutputStatus = &H36
        cmdEZDiagOutputState = &H37
        cmdEZDiagOutputBattState = &H38
        cmdEZDiagOutputExtPowStat = &H39
        cmdEZDiagCtrlCenterStat = &H3A
        cmdEZDiagWiredPtExpStat = &H3B
        cmdEZDiagOutputLowSignalStrengthStatus = &H42

    End Enum

    ''' <summary>
    ''' Function numbers given with the EXECUTE command. They are a separate numbering from the
    ''' command codes, and zero means no instruction.
    ''' </summary>
    Public Enum EExecFunct

        efNULL = 0                 'if \EXECUTE command is given no instruction, then zero = null instruction. 
        efREQ_FAULTED_PTS = 6       'Request faulted points list.
        efENABLE_PTS = 9           'Request enable all 64 points function as bypass.
        efENABLE_ALLPTS = 10       'Request enable individual point.
        efDISABLE_PTS = 11                           'Disable all or an individual point function.
        efRESET_SENSOR = 12        'Execute sensor reset.
        efSILENCE_BELL = 13        'Silence the alarm.

        efREQ_EVENTLOGINDEXES = 19  'Request eventlog index pointers function.
        efREQ_PANELSTAT = 40       'Request panel status function.
        efSTART_PANEL = 238        '$EE  Complete clear of panel.
        efSEND_PASSCODE = 29       'Send passcode.
        efREQ_PANEL_DATETIME = 33
        efTEST_BATNAC = 64         'Execute Bat NAC test from the communication engine diagnostics screen.
        efLIST_MUXDEVICES = 65
        'EZ7 comm interface diag.
        efLIST_MISSINGMUXDEVICES = 67 'EZ7 comm interface diag - dont try to access this MUX device.


    End Enum

End Module
