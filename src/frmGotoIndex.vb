' Shows a modal dialog that asks for an index number and scrolls a grid so that the page holding
' that index becomes the first visible column, or the first visible row when pivoted. Display
' stores the counts, sets the captions and shows the dialog. The OK handler computes the page
' start and sets status 1, while Cancel sets status 2. Display then moves the grid only on status
' 1. A shared flag keeps the captions set by Display from being replaced by the defaults applied
' during Load.
Option Strict Off
Option Explicit On
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6
Friend Class frmGotoIndex
	Inherits System.Windows.Forms.Form
	
	Private Shared m_vb6FormDefInstance As frmGotoIndex
	Private Shared m_InitializingDefInstance As Boolean
	
	''' <summary>
	''' Creates a new form whenever none exists or the stored one has been disposed, raising the
	''' initializing flag while it is constructed.
	''' </summary>
	Public Shared Property DefInstance() As frmGotoIndex
		Get
			If m_vb6FormDefInstance Is Nothing OrElse m_vb6FormDefInstance.IsDisposed Then
				m_InitializingDefInstance = True
				m_vb6FormDefInstance = New frmGotoIndex()
				m_InitializingDefInstance = False
			End If
			DefInstance = m_vb6FormDefInstance
		End Get
		Set(ByVal Value As frmGotoIndex)
			m_vb6FormDefInstance = Value
		End Set
	End Property
	
	''' <summary>
	''' Set to 1 by OK and 2 by Cancel; Display acts only on 1.
	''' </summary>
	Private m_iStatus As Integer
	Private m_iNofIndexesTotal As Short
	Private m_iNofIndexesShowed As Short
	
	Private m_iStartIndex As Short
	Private m_bCaptionsSet As Boolean
	Const mcMODULE_NAME As String = "frmGotoIndex"
	
	Public Function Display(ByRef vsGrid As AxVSFlex8U.AxVSFlexGrid, ByVal iNofIndexesTotal As Short, ByVal iNofIndexesShowed As Short, ByVal bPivot As Boolean, ByVal sParamName As String) As Integer
        On Error GoTo L1
        m_iNofIndexesTotal = iNofIndexesTotal
        m_iNofIndexesShowed = iNofIndexesShowed
        ' Limits input to the digit count of the total, so a total of 250 allows 3 digits.
        txtValue.MaxLength = Len(CStr(iNofIndexesTotal))
        Dim sCaption As String = GetMultiString(526)
        lblParamName.Text = modGlobals.ReplaceVariable(sCaption, "ITEM_NAME", LCase(sParamName))
        sCaption = GetMultiString(525)
        Me.Text = modGlobals.ReplaceVariable(sCaption, "ITEM_NAME", sParamName)
        ' Load runs inside ShowDialog, after these captions are set, so this flag stops it from
        ' overwriting them.
        m_bCaptionsSet = True
        Me.ShowDialog()
        If m_iStatus = 1 Then
            If Not bPivot Then
                vsGrid.LeftCol = m_iStartIndex
            Else
                vsGrid.TopRow = m_iStartIndex
            End If
        End If
        Display = 0
L0:
        On Error Resume Next

        ' Reached on both the success and the error path, so the form is always closed.
        Me.Close()
        Exit Function
L1:
        Display = Err.Number
        With gErrObj
            .Add(Err.Number.ToString, "", "", 0, Today, TimeOfDay, -1, mcMODULE_NAME, "Display()", "", 0, "", "", gWarningLevel, "")
            .AddlText = ""
            .LogError()
            .Clear()
        End With

        Resume L0

    End Function
	
	Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
		m_iStatus = 2
		Me.Hide()
	End Sub
	
	Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOk.Click
		Dim iReqIndex As Integer
		
        On Error GoTo L1

        ' Empty text makes CInt fail; the handler logs the error and leaves the dialog open with
        ' its status unchanged.
        iReqIndex = CInt(txtValue.Text)

        If iReqIndex >= 1 And iReqIndex <= m_iNofIndexesTotal Then
            ' Rounds down to the start of the page; with 10 shown, index 27 gives (26\10)*10+1 =
            ' 21.
            m_iStartIndex = CShort(((iReqIndex - 1) \ m_iNofIndexesShowed) * m_iNofIndexesShowed + 1)
        Else
            If iReqIndex > m_iNofIndexesTotal Then
                ' An index past the end selects the last full page; with a total of 95 and 10
                ' shown this gives 86.
                m_iStartIndex = m_iNofIndexesTotal - m_iNofIndexesShowed + 1
            Else
                m_iStartIndex = 1
            End If
        End If

        m_iStatus = 1
        Me.Hide()

L0:
        On Error Resume Next

        Exit Sub

L1:
        With gErrObj
            .Add(Err.Number.ToString, "", "", 0, Today, TimeOfDay, -1, mcMODULE_NAME, "cmdOK_Click()", "", 0, "", "", gWarningLevel, "")
            .AddlText = ""
            .LogError()
            .Clear()
        End With

        Resume L0
        Resume

    End Sub
	
	Private Sub txtValue_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtValue.TextChanged
        ' Static keeps the last accepted text between calls. Restoring it raises TextChanged
        ' again, and that call accepts it.
        Static sPrev_Val As String
        On Error GoTo L1

        If txtValue.Text = "" Or IsNumber(txtValue.Text, -1, -1) Then
            sPrev_Val = txtValue.Text
        Else
            txtValue.Text = sPrev_Val
            Beep()
        End If

L0:
        On Error Resume Next

        Exit Sub

L1:
        With gErrObj
            .Add(Err.Number.ToString, "", "", 0, Today, TimeOfDay, -1, mcMODULE_NAME, "txtValue_Change()", "", 0, "", "", gWarningLevel, "")
            .AddlText = ""
            .LogError()
            .Clear()
        End With

        Resume L0
        Resume

    End Sub
	
	Private Sub frmGotoIndex_Activated(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.Activated
		On Error Resume Next
		
		txtValue.Focus()
	End Sub
	
	Private Sub frmGotoIndex_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.Load
		VBLM_SetProperties()
		' Centers the form on the primary screen; the twip conversions cancel out, leaving a pixel
		' result.
		Me.SetBounds(CInt(VB6.TwipsToPixelsX((VB6.PixelsToTwipsX(System.Windows.Forms.Screen.PrimaryScreen.Bounds.Width) - VB6.PixelsToTwipsX(Me.Width)) / 2)), CInt(VB6.TwipsToPixelsY((VB6.PixelsToTwipsY(System.Windows.Forms.Screen.PrimaryScreen.Bounds.Height) - VB6.PixelsToTwipsY(Me.Height)) / 2)), 0, 0, Windows.Forms.BoundsSpecified.X Or Windows.Forms.BoundsSpecified.Y)
		Me.Icon = New System.Drawing.Icon(App_Icon)
	End Sub
	
	Private Sub VBLM_SetProperties()
		On Error Resume Next
		
		If Not m_bCaptionsSet Then Me.Text = GetMultiString(525)
		cmdCancel.Text = GetMultiString(125)
		cmdOk.Text = GetMultiString(124)
		If Not m_bCaptionsSet Then lblParamName.Text = GetMultiString(526)
		On Error GoTo 0
	End Sub
End Class
