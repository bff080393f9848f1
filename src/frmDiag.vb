Option Strict Off
Option Explicit On
Partial Friend Class frmDiag
	Inherits System.Windows.Forms.Form
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		' Every instance registers itself here and Dispose removes it, so the list holds only
		' undisposed forms.
		FormsCollection.FormsList.Add(Me)
		If m_vb6FormDefInstance Is Nothing Then
			' While the shared default instance is being built, this instance becomes it, whether
			' or not this is the start-up form.
			If m_InitializingDefInstance Then
				m_vb6FormDefInstance = Me
			Else
				' EntryPoint is Nothing when there is no entry point, so the check can throw; the
				' empty Catch leaves no default instance rather than failing construction.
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
		'Add any initialization after the InitializeComponent() call
		Form_Initialize_Renamed()
	End Sub
	'Form overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		' Removal runs whether or not Disposing is True, so the entry is dropped even when only
		' unmanaged cleanup is requested.
		FormsCollection.FormsList.Remove(Me)
		If Disposing Then
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		' Base cleanup runs last, after the components this form owns are released.
		MyBase.Dispose(Disposing)
	End Sub
	'Required by the Windows Form Designer
#End Region
	Dim m_iCheck As Short
	Dim m_bLoaded As Boolean
	
	Dim m_bAreaTextOK As Boolean
	
	'StatusStuff
	Dim saAreaText(4) As String
	''' <summary>
	''' These unsized arrays stay Nothing until resized, so they must be sized before any element is
	''' read.
	''' </summary>
	Dim baPointStatus() As Byte
	Dim baPointEStatus() As Byte
	Dim baPointBStatus() As Byte
	Dim baPointTStatus() As Byte
	Dim baPointEPStatus() As Byte
	
	''' <summary>
	''' In VB.NET all four variables are Short, not only the last one.
	''' </summary>
	Dim panelcount, pointcount, outputcount, sdicount As Short
	
	Dim baOutputsBstate() As Byte
	Dim baOutputsEPstate() As Byte
	Dim baOutputsstate() As Byte
	Dim baOutputsstatus() As Byte
	Dim baOutputsLowSignalstatus() As Byte
	Dim baSDICCStatus() As Byte
	Dim baDetailedSDIWPStatus() As Byte
	Dim baSDIWSStatus() As Byte
	Dim baDetailedSDISStatus() As Byte
	Dim DiagIntflags() As Byte
	'flagstuff
	
	Dim m_iNofAreas As Short
	Dim m_iNofPoints As Short
	Dim m_iPointsPerPage As Short
	Dim m_iNofOutputs As Short
	Dim m_iOutputsPerPage As Short
	
	
	Dim Elec As Short
	
	Public DPages As clsDiagPages
	
	
	Public szGUID As String
	
End Class
