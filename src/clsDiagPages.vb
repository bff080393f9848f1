' A collection of clsDiagPage objects built on a VB Collection, which the constructor creates and
' the finalizer releases. Add builds a page from its arguments and stores it, so it can later be
' fetched by string key, by 1-based position or with For Each. Add, Item and Remove log any
' failure through gErrObj and clear it, so a failed call shows only as Nothing or an unchanged
' collection.
Option Strict Off
Option Explicit On
Imports ErrorObject
Friend Class clsDiagPages
	Implements System.Collections.IEnumerable
	
	Private Const mcMODULE_NAME As String = "clsDiagPages"
	
	Private mCol As Collection
	
    Public Function Add(ByRef sKey As String, ByRef sName As String, ByRef NumParameters As Short, ByRef NumCells As Short, ByRef Pivot As Boolean) As clsDiagPage
        On Error GoTo PROC_ERR

        Dim objNewMember As clsDiagPage
        objNewMember = New clsDiagPage
        ' Both Key and Name take sName; sKey serves only as the collection key, so the Key field
        ' need not match the string passed to Item. ParmOffset, Index and Dirty keep their default
        ' values.
        objNewMember.Key = sName
        objNewMember.Name = sName
        objNewMember.NofCells = NumCells
        objNewMember.NofParameters = NumParameters
        objNewMember.Pivot = Pivot

        ' An empty sKey stores the page unkeyed, reachable only by position. A duplicate sKey
        ' makes Collection.Add fail; that is logged, no page is added and the result stays
        ' Nothing.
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
    ''' A string looks up by key and a number by 1-based position. A missing key, or a position of 0
    ''' or past Count, is logged and returns Nothing.
    ''' </summary>
    Default Public ReadOnly Property Item(ByVal vntIndexKey As Object) As clsDiagPage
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

    Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
        GetEnumerator = mCol.GetEnumerator
    End Function

    ''' <summary>
    ''' Removing a missing key or position is logged and leaves the collection as it was. Otherwise
    ''' the items after the removed one move down one position.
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
