' A collection of clsDiagCell objects built on a VB Collection, which the constructor creates and
' the finalizer releases. Add makes the new cell itself and returns it for the caller to fill in.
' Item, Count, Remove and enumeration all work directly on that same inner collection. A failure
' in Add, Item or Remove is logged through gErrObj and cleared, so the caller sees only a Nothing
' result or an unchanged collection, never an exception.
Option Strict Off
Option Explicit On
Imports ErrorObject
Friend Class clsDiagCells
	Implements System.Collections.IEnumerable
	
	Private Const mcMODULE_NAME As String = "clsDiagCells"
	Private mCol As Collection
	
	Public Function Add(Optional ByRef sKey As String = "") As clsDiagCell
		On Error GoTo PROC_ERR
		
		Dim objNewMember As clsDiagCell
		objNewMember = New clsDiagCell
		
		' With an empty key the cell is stored unkeyed and can be reached only by its 1-based
		' position. A key already in use makes Collection.Add fail; that is logged, no cell is
		' stored and the result stays Nothing.
		If Len(sKey) = 0 Then
			mCol.Add(objNewMember)
		Else
			mCol.Add(objNewMember, sKey)
		End If
		
		Add = objNewMember
		
PROC_EXIT: 
		On Error Resume Next
		'UPGRADE_NOTE: Object objNewMember may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
		objNewMember = Nothing
		Exit Function
		
PROC_ERR: 
		gErrObj.Add(Err.Number.ToString, "", "", 0, Today, TimeOfDay, -1, mcMODULE_NAME, "Add()", "", 0, "", "", gWarningLevel, "")
		gErrObj.AddlText = ""
		gErrObj.LogError()
		gErrObj.Clear()
		Resume PROC_EXIT
	End Function
	
	
	''' <summary>
	''' A string argument looks up by key and a number looks up by 1-based position. An unknown key,
	''' or a position of 0 or past Count, is logged and returns Nothing.
	''' </summary>
	Default Public ReadOnly Property Item(ByVal vntIndexKey As Object) As clsDiagCell
		Get
			On Error GoTo PROC_ERR
			
			Item = mCol.Item(vntIndexKey)
			
PROC_EXIT: 
			On Error Resume Next
			Exit Property
			
PROC_ERR: 
			gErrObj.Add(Err.Number.ToString, "", "", 0, Today, TimeOfDay, -1, mcMODULE_NAME, "Item[Get]", "", 0, "", "", gWarningLevel, "")
			gErrObj.AddlText = ""
			gErrObj.LogError()
			gErrObj.Clear()
			Resume PROC_EXIT
		End Get
	End Property
	
	Public ReadOnly Property Count() As Integer
		Get
			Count = mCol.Count
		End Get
	End Property
	
	''' <summary>
	''' For Each over this object walks the inner Collection directly, in the order the cells were
	''' added.
	''' </summary>
	Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
		GetEnumerator = mCol.GetEnumerator
	End Function
	
	''' <summary>
	''' After a removal, the positions of later cells shift down by one, so indexes held from before
	''' are no longer valid.
	''' </summary>
	Public Sub Remove(ByRef vntIndexKey As Object)
		On Error GoTo PROC_ERR
		
		Call mCol.Remove(vntIndexKey)
		
PROC_EXIT: 
		On Error Resume Next
		Exit Sub
		
PROC_ERR: 
		gErrObj.Add(Err.Number.ToString, "", "", 0, Today, TimeOfDay, -1, mcMODULE_NAME, "Remove()", "", 0, "", "", gWarningLevel, "")
		gErrObj.AddlText = ""
		gErrObj.LogError()
		gErrObj.Clear()
		Resume PROC_EXIT
	End Sub
	
	
	Private Sub Class_Initialize_Renamed()
		mCol = New Collection
	End Sub
	Public Sub New()
		MyBase.New()
		Class_Initialize_Renamed()
	End Sub
	
	Private Sub Class_Terminate_Renamed()
		'UPGRADE_NOTE: Object mCol may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
		mCol = Nothing
	End Sub
	Protected Overrides Sub Finalize()
		Class_Terminate_Renamed()
		MyBase.Finalize()
	End Sub
End Class
