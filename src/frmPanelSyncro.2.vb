Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6
Imports System
Partial Friend Class frmPanelSyncro
	Inherits System.Windows.Forms.Form
	
	'----------------------------------------------------------------------------------
	'  These variables are not needed in M2000 and their functions
	'   will be ignored when ported to .Net
	
	'Used as a signature on objects instantiated from clsQObjects.
	
	'Used as a signature on objects instantiated from clsPanelData.
	
	' This is the added item for GUID support in the C++ version.
	
	Public Sub New()
		MyBase.New()
		If m_vb6FormDefInstance Is Nothing Then
			' True only while DefInstance is constructing, so the object being built becomes the
			' default instance.
			If m_InitializingDefInstance Then
				m_vb6FormDefInstance = Me
			Else
				' When this assembly has no entry point, EntryPoint is Nothing; the exception is
				' swallowed and no default instance is set.
				Try
					'For the start-up form, the first instance created is the default instance.
					If System.Reflection.Assembly.GetExecutingAssembly.EntryPoint.DeclaringType Is Me.GetType Then
						m_vb6FormDefInstance = Me
					End If
				Catch
				End Try
			End If
		End If
		'This call is required by the Windows Form Designer.
		InitializeComponent()
		' Dispose removes the form from FormsList again.
		FormsCollection.FormsList.Add(Me)
		Form_Initialize_Renamed()
	End Sub
	
	Public Shared Property DefInstance() As frmPanelSyncro
		Get
			' A disposed form cannot be shown again, so a fresh one replaces it.
			If m_vb6FormDefInstance Is Nothing OrElse m_vb6FormDefInstance.IsDisposed Then
				m_InitializingDefInstance = True
				m_vb6FormDefInstance = New frmPanelSyncro()
				m_InitializingDefInstance = False
			End If
			DefInstance = m_vb6FormDefInstance
		End Get
		Set(ByVal Value As frmPanelSyncro)
			m_vb6FormDefInstance = Value
		End Set
	End Property
	
	'**************************************************************************
	'**  Methods on this page
	
	Private Sub Form_Initialize_Renamed()
		Call modGlobals.AddGUIDObject(Me)
	End Sub
	
	'Cancel:  Free Sync objects and unload form
	
	Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
		
		Call SyncObj_Delete()
		Me.Close()
		
	End Sub
	
	
	
	'Create and save the sync objects
	
	Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click
		
		' Sync_Result runs while the sync objects still exist; SyncObj_Delete frees them only
		' afterwards.
		Call Sync_Result()
		Call SyncObj_Delete()
        'UPGRADE_NOTE: Unload was upgraded to System.Windows.Forms.Form.Close. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="4EED3A7E-E29E-476D-9B37-6ABE8FC0C700"'
        Me.Close()
		
	End Sub
	
	Private Sub frmPanelSyncro_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		'Form initialization
		Dim FontObject As New RPSFont.clsFont
		
		' Added for VistaDB
		Call FontObject.SetFont(Me.Controls)
		
		Call VBLM_SetProperties()
		
		Me.Icon = New System.Drawing.Icon(modGlobals.App_Icon)
		
		' Centers the form on the primary screen: left = (screen width - form width) / 2, so a
		' 1024-pixel screen and a 400-pixel form give 312. Only X and Y are applied, so the zero
		' size is ignored.
		Call Me.SetBounds(VB6.TwipsToPixelsX((VB6.PixelsToTwipsX(System.Windows.Forms.Screen.PrimaryScreen.Bounds.Width) - VB6.PixelsToTwipsX(Me.Width)) / 2), VB6.TwipsToPixelsY((VB6.PixelsToTwipsY(System.Windows.Forms.Screen.PrimaryScreen.Bounds.Height) - VB6.PixelsToTwipsY(Me.Height)) / 2), 0, 0, Windows.Forms.BoundsSpecified.X Or Windows.Forms.BoundsSpecified.Y)
		
		'Sync objects created in RT_Module
		
		m_iStatus = 1
		
	End Sub
	
	Private Sub frmPanelSyncro_Closed(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Closed
		
        ' Clearing the shared reference makes the next DefInstance call build a new form.
        m_vb6FormDefInstance = Nothing
        
	End Sub
End Class
