' Keeps clsDiagParam objects in a VB Collection, which is created on construction, keyed by their
' string key when one is given. Add builds a parameter, stores it and returns it. Item and Remove
' look up by position or by key. Errors in all three are logged and cleared through gErrObj, after
' which the call returns Nothing or does nothing rather than raising.
Option Strict Off
Option Explicit On

Friend Class clsDiagParams
    Implements System.Collections.IEnumerable
	Private Const mcMODULE_NAME As String = "clsDiagParams"

    Private mCol As Collection

    Public Function Add(ByRef sKey As String, ByRef Name As String, ByRef sActionClassName As String) As clsDiagParam
        On Error GoTo ErrorHandler
        Dim gParam As clsDiagParam = New clsDiagParam

        gParam.Key = sKey
        gParam.DialogName = sActionClassName
        gParam.Name = Name

        ' An empty key stores the parameter unkeyed, so it can be reached only by position. A
        ' duplicate key makes Collection.Add raise, and Add then returns Nothing because its
        ' result is not yet assigned.
        If Len(sKey) = 0 Then
            mCol.Add(gParam)
        Else
            mCol.Add(gParam, sKey)
        End If

            Add = gParam

ErrExit: 
        On Error Resume Next
        ' Clearing the local does not affect the caller, since Add already holds the same
        ' reference.
        gParam = Nothing
		Exit Function
ErrorHandler: 
        With gErrObj
            .Add(Err.Number.ToString, "", "", 0, Today, TimeOfDay, -1, mcMODULE_NAME, "Add()", "", 0, "", "", gWarningLevel, "")
            .AddlText = "" : .LogError() : .Clear()
        End With
        Resume ErrExit
    End Function

    Default Public ReadOnly Property Item(ByVal vntIndexKey As Object) As clsDiagParam
        Get
            On Error GoTo ErrorHandler

            ' An Integer index counts from 1, and a String index is matched as a key; an unknown
            ' key or out-of-range position is logged and yields Nothing.
            Item = mCol.Item(vntIndexKey)

ErrExit: 
            On Error Resume Next
            Exit Property
ErrorHandler: 
            With gErrObj
                .Add(Err.Number.ToString, "", "", 0, Today, TimeOfDay, -1, mcMODULE_NAME, "Item[Get]", "", 0, "", "", gWarningLevel, "")
                .AddlText = "" : .LogError() : .Clear()
            End With
            Resume ErrExit
        End Get
    End Property

    Public ReadOnly Property Count() As Integer
        Get
            Count = mCol.Count
        End Get
    End Property

    Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
    End Function

    Public Sub Remove(ByRef vntIndexKey As Object)
        On Error GoTo ErrorHandler

        ' Removing by position shifts every later item down by one.
        mCol.Remove(vntIndexKey)

ErrExit: 
        On Error Resume Next
		Exit Sub
ErrorHandler: 
        With gErrObj
            .Add(Err.Number.ToString, "", "", 0, Today, TimeOfDay, -1, mcMODULE_NAME, "Remove()", "", 0, "", "", gWarningLevel, "")
            .AddlText = "" : .LogError() : .Clear()
        End With
        Resume ErrExit
    End Sub
    Private Sub Class_Initialize_Renamed()
        mCol = New Collection
    End Sub
    Public Sub New()
        Class_Initialize_Renamed()
    End Sub
    Private Sub Class_Terminate_Renamed()
        mCol = Nothing
    End Sub
End Class
