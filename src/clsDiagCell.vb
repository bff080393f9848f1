' Holds one diagnostic cell's value, its display text and its dirty and disabled flags.
' Reset_Renamed blanks the text and clears both flags. Any error is logged through gErrObj under
' this module's name.
Option Strict Off
Option Explicit On
Imports ErrorObject
Friend Class clsDiagCell
	
	Private Const mcMODULE_NAME As String = "clsDiagCell"
	Public Value As Object
	Public DisplayValue As String
	Public Dirty As Boolean
	Public Disabled As Boolean
	
    Public Function Reset_Renamed() As Integer
        'UPGRADE_NOTE: Reset was upgraded to Reset_Renamed. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="A9E4979A-37FA-4718-9994-97DD76ED70A7"'
        On Error GoTo PROC_ERR

        DisplayValue = ""
        Dirty = False
        Disabled = False

PROC_EXIT:
        On Error Resume Next
        ' Value is released in the exit block, so it is cleared on both the normal path and the
        ' error path. The Integer result is never assigned, so callers always get 0.
        Value = Nothing
        Exit Function

PROC_ERR:
        gErrObj.Add(Err.Number.ToString, "", "", 0, Today, TimeOfDay, -1, mcMODULE_NAME, "Reset()", "", 0, "", "", gWarningLevel, "")
        gErrObj.AddlText = ""
        gErrObj.LogError()
        Resume PROC_EXIT

    End Function
End Class
