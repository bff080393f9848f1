Option Strict Off
Option Explicit On
''' <summary>
''' Ranges of the values the diagnostic set commands accept (modEZDiagFunctions): the internal
''' flags (38, shown as two pages of 19), the arming states and the outputs.
''' </summary>
Module modDiagFlags
	Public Const eAbsenceOfWSNHubTrouble As Short = 1
	Public Const eFireAlarmSilence As Short = 38
	
	Public Const eDisarm As Short = 0
	Public Const eWalkTest As Short = 4
	
	Public Const eOut_1 As Short = 1
	Public Const eOut_8 As Short = 8
End Module

''' <summary>Output states of Set Output: 1 on, 2 off.</summary>
Module modState
	Public Const eON As Short = 1
	Public Const eOFF As Short = 2
End Module
