' Describes one diagnostic page: its key, name, parameter and cell counts, pivot and dirty flags.
' Each page owns a clsDiagParams collection, created in the constructor. Reset_Renamed walks that
' collection and calls each parameter's own reset.
Option Strict Off
Option Explicit On
Imports ErrorObject
Friend Class clsDiagPage
	
	Private Const mcMODULE_NAME As String = "clsDiagPage"
	Public Key As String
	Public Name As String
	Public Index As Boolean
	Public NofParameters As Short
	Public NofCells As Short
	Public Pivot As Boolean
	Public ParmOffset As Short
	Public Dirty As Boolean
	Public DiagParams As clsDiagParams
	
	Private Sub Class_Initialize_Renamed()
		DiagParams = New clsDiagParams
	End Sub
	
	Public Sub New()
		MyBase.New()
		Class_Initialize_Renamed()
	End Sub
	
    Public Function Reset_Renamed() As Integer
        'UPGRADE_NOTE: Reset was upgraded to Reset_Renamed. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="A9E4979A-37FA-4718-9994-97DD76ED70A7"'
        On Error GoTo PROC_ERR

        Dim oParam As clsDiagParam
        oParam = New clsDiagParam
        ' Parameters are reset in enumeration order. An error in any one of them is logged and
        ' jumps straight to the exit, so the parameters after it keep their state. The Integer
        ' result is never assigned and is always 0.
        For Each oParam In DiagParams
            oParam.Reset_Renamed()
        Next

PROC_EXIT:
        On Error Resume Next
        'UPGRADE_NOTE: Object oParam may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
        oParam = Nothing
        Exit Function

PROC_ERR:
        gErrObj.Add(Err.Number.ToString, "", "", 0, Today, TimeOfDay, -1, mcMODULE_NAME, "Reset()", "", 0, "", "", gWarningLevel, "")
        gErrObj.AddlText = ""
        gErrObj.LogError()
        Resume PROC_EXIT

    End Function
End Class
