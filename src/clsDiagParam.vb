' Holds one dialog parameter's key, name, dialog and lookup data, plus its own collection of
' cells, which is created empty when the object is constructed. Reset_Renamed walks that
' collection and resets each cell in turn. Any error during the walk is logged through gErrObj,
' and the function then returns normally instead of raising.
Option Strict Off
Option Explicit On

Friend Class clsDiagParam

	Private Const mcMODULE_NAME As String = "clsDiagParam"

    Public Key As String
	Public Name As String

	Public DialogName As String
	Public ISPLookup As String
	Public HelpId As Short
	Public Dirty As Boolean

	Public DiagCells As clsDiagCells
	'
	'**************************************************************************************
	' Purpose: Resets each cell within the parameter.
	'**************************************************************************************
	Public Function Reset_Renamed() As Integer
        On Error GoTo ErrorHandler
		Dim gCell As clsDiagCell = New clsDiagCell

		For Each gCell In DiagCells
			gCell.Reset_Renamed()
		Next gCell

ErrExit: 
        On Error Resume Next
        gCell = Nothing
		Exit Function
ErrorHandler: 
        With gErrObj
            .Add(Err.Number.ToString, "", "", 0, Today, TimeOfDay, -1, mcMODULE_NAME, "Reset()", "", 0, "", "", gWarningLevel, "")
            .AddlText = "" : .LogError()
        End With
        Resume ErrExit
    End Function

    Private Sub Class_Initialize_Renamed()
        ' Creating the cell collection here means Reset_Renamed finds an empty collection, not
        ' Nothing, until a caller replaces the public DiagCells field.
        DiagCells = New clsDiagCells
    End Sub
    Public Sub New()
        Class_Initialize_Renamed()
    End Sub
End Class
