' Keeps one default instance of this form and registers every new instance in
' FormsCollection.FormsList. The default is built on demand by DefInstance, or taken from the
' constructor when this form's type declares the program's entry point. On Load, fonts are applied
' to all controls and the two output collections are created.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic

Partial Friend Class frmImmediate
    Inherits System.Windows.Forms.Form

	'-----
	'Collection to store output before loading
	'-----
	'-----
	'Collection to store output in Hex before loading
	'-----

    Public Sub New()
        MyBase.New()
        FormsCollection.FormsList.Add(Me)
        If m_vb6FormDefInstance Is Nothing Then
            ' The flag is true only while the DefInstance getter is constructing, so that instance
            ' becomes the default.
            If m_InitializingDefInstance Then
                m_vb6FormDefInstance = Me
            Else
                Try
                    ' Any exception from this reflection check is swallowed, leaving the default
                    ' unset.
                    If System.Reflection.Assembly.GetExecutingAssembly.EntryPoint.DeclaringType Is Me.GetType Then
                        m_vb6FormDefInstance = Me
                    End If
                Catch
                End Try
            End If
        End If
        InitializeComponent()
    End Sub

    Public Shared Property DefInstance() As frmImmediate
        Get
            ' A disposed default, such as a closed form, is replaced with a new instance.
            If m_vb6FormDefInstance Is Nothing OrElse m_vb6FormDefInstance.IsDisposed Then
                m_InitializingDefInstance = True
                m_vb6FormDefInstance = New frmImmediate()
                m_InitializingDefInstance = False
            End If
            DefInstance = m_vb6FormDefInstance
        End Get
        Set(ByVal Value As frmImmediate)
            m_vb6FormDefInstance = Value
        End Set
    End Property

    Private Sub frmImmediate_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Dim mvarFont As New RPSFont.clsFont
		'------------------------------------------
        'set Report Fonts for areas set up in SetFonts
        '-----------------------------
        mvarFont.SetFont(Controls)
        ' Both collections are reassigned on every Load, so each load starts them empty.
        mCol = New Microsoft.VisualBasic.Collection
        mDump = New Microsoft.VisualBasic.Collection
    End Sub

End Class
