' Shows a detail window for one message, looked up by GUID, filling labels from the message and
' from the panel message it refers to. Five buttons each toggle a text box that shows the matching
' label's text wrapped at 56 characters. While one view is open, SetButtons hides the other four
' buttons, so only one view is active at a time. A shared default instance lets callers reach the
' form through DefInstance, and Display fills the labels before showing the form.
Option Strict Off
Option Explicit On
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6

Friend Class frmMsgDetail
	Inherits System.Windows.Forms.Form
	''' <summary>
	''' Default instance returned by DefInstance. The constructor adopts a new form as the default
	''' only while DefInstance is creating it, or when this form is the start-up form.
	''' </summary>
	Private Shared m_vb6FormDefInstance As frmMsgDetail
	Private Shared m_InitializingDefInstance As Boolean
	''' <summary>
	''' Toggle flags, one per detail button. Each is True while that button's text is shown in
	''' txtDetails.
	''' </summary>
	Private bNameDisplayed As Boolean
	Private bDescriptionDisplayed As Boolean
	Private bOwnerDisplayed As Boolean
	Private bPanelDataDisplayed As Boolean
	Private bRPSDataDisplayed As Boolean

	Public Sub New()
		MyBase.New()
		If m_vb6FormDefInstance Is Nothing Then
			If m_InitializingDefInstance Then
				m_vb6FormDefInstance = Me
			Else
				Try
					'For the start-up form, the first instance created is the default instance.
					If System.Reflection.Assembly.GetExecutingAssembly.EntryPoint.DeclaringType Is Me.GetType Then
						m_vb6FormDefInstance = Me
					End If
				Catch
				End Try
			End If
		End If
		InitializeComponent()
		' Every instance is added to the shared forms list, whether or not it is the default.
		FormsCollection.FormsList.Add(Me)
	End Sub

	Public Shared Property DefInstance() As frmMsgDetail
		Get
			' A closed form is disposed, so a fresh one is built here. The flag makes the
			' constructor adopt it as the default.
			If m_vb6FormDefInstance Is Nothing OrElse m_vb6FormDefInstance.IsDisposed Then
				m_InitializingDefInstance = True
				m_vb6FormDefInstance = New frmMsgDetail()
				m_InitializingDefInstance = False
			End If
			DefInstance = m_vb6FormDefInstance
		End Get
		Set(ByVal Value As frmMsgDetail)
			m_vb6FormDefInstance = Value
		End Set
	End Property

	Public Sub Display(ByVal szMsgGUID As String)
		' Errors inside ShowDetail are ignored so the form is still shown, possibly with label
		' text left from an earlier message.
		On Error Resume Next
		ShowDetail(szMsgGUID)
		Me.Show()
	End Sub
	Private Sub cmdClose_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdClose.Click
		Me.Close()
	End Sub
	
	Private Sub cmdName_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdName.Click
		On Error Resume Next
        ' The first click hides the other buttons and opens this label's text. The second click
        ' restores all buttons and hides the text box.
        If Not bNameDisplayed Then
            SetButtons(0, cmdName)
            ShowFullData(lblName.Text)
        Else
            SetButtons(-1, cmdName)
            txtDetails.Visible = False
        End If
		bNameDisplayed = Not bNameDisplayed
	End Sub
	
	Private Sub cmdDescription_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdDescription.Click
		On Error Resume Next
        If Not bDescriptionDisplayed Then
            SetButtons(0, cmdDescription)
            ShowFullData(lblDescription.Text)
        Else
            SetButtons(-1, cmdDescription)
            txtDetails.Visible = False
        End If
		bDescriptionDisplayed = Not bDescriptionDisplayed
	End Sub
	
	Private Sub cmdOwner_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOwner.Click
		On Error Resume Next
        If Not bOwnerDisplayed Then
            SetButtons(0, cmdOwner)
            ShowFullData(lblOwner.Text)
        Else
            SetButtons(-1, cmdOwner)
            txtDetails.Visible = False
        End If
		bOwnerDisplayed = Not bOwnerDisplayed
	End Sub
	
	Private Sub cmdPanelData_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdPanelData.Click
		On Error Resume Next
        If Not bPanelDataDisplayed Then
            SetButtons(0, cmdPanelData)
            ShowFullData(lblPanelData.Text)
        Else
            SetButtons(-1, cmdPanelData)
            txtDetails.Visible = False
        End If
		bPanelDataDisplayed = Not bPanelDataDisplayed
	End Sub
	
	Private Sub cmdRPSData_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdRPSData.Click
		On Error Resume Next
        If Not bRPSDataDisplayed Then
            SetButtons(0, cmdRPSData)
            ShowFullData(lblRPSData.Text)
        Else
            SetButtons(-1, cmdRPSData)
            txtDetails.Visible = False
        End If
		bRPSDataDisplayed = Not bRPSDataDisplayed
	End Sub
	
	''' <summary>
	''' With Option Strict Off, callers pass 0 (False) or -1 (True). The clicked button is then
	''' forced visible so it can close its own view.
	''' </summary>
	Private Sub SetButtons(ByRef bVisible As Boolean, ByRef cmdButton As System.Windows.Forms.Button)
		On Error Resume Next
		cmdName.Visible = bVisible
		cmdDescription.Visible = bVisible
		cmdOwner.Visible = bVisible
		cmdPanelData.Visible = bVisible
		cmdRPSData.Visible = bVisible
		cmdButton.Visible = True
	End Sub
	
	Private Sub ShowFullData(ByVal sData As String)
		On Error Resume Next
		txtDetails.Text = ""
		Dim sTemp As String
		Dim nLen As Short
		' Cuts the text into 56-character lines, each ending in CRLF. For example, 130 characters
		' give lines of 56, 56 and 18. An empty string gives one blank line, and exactly 56
		' characters give one line.
		Do 
			nLen = Len(sData)
			If nLen > 56 Then
				sTemp = Mid(sData, 1, 56)
				sData = Mid(sData, 57, nLen)
			Else
				If nLen > 0 Then
                    sTemp = Mid(sData, 1, nLen)
				Else
					sTemp = ""
				End If
			End If
			txtDetails.Text = txtDetails.Text & sTemp & vbCrLf
		Loop While nLen > 56
		txtDetails.Visible = True
	End Sub
	
	Private Sub ShowDetail(ByVal szGUID As String)
		On Error Resume Next
		' If no message matches the GUID, every label keeps its previous text.
		Dim oMessage As clsMessage = GetGUIDObject(szGUID)
		Dim oPanelMsg As clsPanelMsg
		If Not (oMessage Is Nothing) Then
			lblID.Text = oMessage.szGUID
			lblPriority.Text = CStr(oMessage.Priority)
			lblName.Text = oMessage.Name
			lblOwner.Text = oMessage.OwnerName
			lblPanelData.Text = DebugConvert(oMessage.Data)
			' The panel message is found through the message's ClientGUID. When it is gone, the
			' three fields it would supply show the owner name with an unloaded note instead.
			oPanelMsg = GetGUIDObject(oMessage.ClientGUID)
			If Not (oPanelMsg Is Nothing) Then
				lblDescription.Text = oPanelMsg.Description
				lblRPSData.Text = DebugConvert(oPanelMsg.OutputData)
				lblTimeStamp.Text = CStr(oPanelMsg.Timestamp)
			Else
				lblDescription.Text = "[" & lblOwner.Text & " was unloaded]"
				lblRPSData.Text = "[" & lblOwner.Text & " was unloaded]"
				lblTimeStamp.Text = "[" & lblOwner.Text & " was unloaded]"
			End If
		End If
		oMessage = Nothing
		oPanelMsg = Nothing
	End Sub
	
	Private Sub frmMsgDetail_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		Dim X As RPSFont.clsFont
		X = New RPSFont.clsFont
		' Font setup runs before On Error Resume Next, so its errors are not suppressed here.
		X.SetFont((Me.Controls))
		
		On Error Resume Next
		' Centres the form on the primary screen, changing only X and Y. For example, a
		' 1920-pixel-wide screen and a 400-pixel-wide form give X = 760.
		Me.SetBounds(VB6.TwipsToPixelsX((VB6.PixelsToTwipsX(System.Windows.Forms.Screen.PrimaryScreen.Bounds.Width) - VB6.PixelsToTwipsX(Me.Width)) / 2), VB6.TwipsToPixelsY((VB6.PixelsToTwipsY(System.Windows.Forms.Screen.PrimaryScreen.Bounds.Height) - VB6.PixelsToTwipsY(Me.Height)) / 2), 0, 0, System.Windows.Forms.BoundsSpecified.X Or System.Windows.Forms.BoundsSpecified.Y)
		
	End Sub
End Class
