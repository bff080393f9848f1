<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class frmInactivityDisconnect
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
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
		'This call is required by the Windows Form Designer.
		InitializeComponent()
		FormsCollection.FormsList.Add(Me)
	End Sub
	'Form overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		' Warning!!! DO NOT MODIFY OR DELETE ANYTHING BELOW THIS LINE!!! (VB6 to VB.NET Conversion required.)
		FormsCollection.FormsList.Remove(Me)
		If Disposing Then
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(Disposing)
	End Sub
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
	Public ToolTip1 As System.Windows.Forms.ToolTip
	Public WithEvents cmdDisconnectNow As System.Windows.Forms.Button
	Public WithEvents pbCountDown As AxComctlLib.AxProgressBar
	Public WithEvents cmdCancel As System.Windows.Forms.Button
	Public WithEvents tmrCountDown As System.Windows.Forms.Timer
	Public WithEvents lblMinSec As System.Windows.Forms.Label
	Public WithEvents lblMaxSec As System.Windows.Forms.Label
	Public WithEvents lblMessage As System.Windows.Forms.Label
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container()
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmInactivityDisconnect))
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(components)
		Me.cmdDisconnectNow = New System.Windows.Forms.Button()
		Me.pbCountDown = New AxComctlLib.AxProgressBar()
		Me.cmdCancel = New System.Windows.Forms.Button()
		Me.tmrCountDown = New System.Windows.Forms.Timer(components)
		Me.lblMinSec = New System.Windows.Forms.Label()
		Me.lblMaxSec = New System.Windows.Forms.Label()
		Me.lblMessage = New System.Windows.Forms.Label()
		CType(Me.pbCountDown, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SuspendLayout()
		'
		'cmdDisconnectNow
		'
		Me.cmdDisconnectNow.BackColor = System.Drawing.SystemColors.Control
		Me.cmdDisconnectNow.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdDisconnectNow.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdDisconnectNow.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdDisconnectNow.Location = New System.Drawing.Point(20, 79)
		Me.cmdDisconnectNow.Name = "cmdDisconnectNow"
		Me.cmdDisconnectNow.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdDisconnectNow.Size = New System.Drawing.Size(100, 24)
		Me.cmdDisconnectNow.TabIndex = 5
		Me.cmdDisconnectNow.Text = "Disconnect Now"
		Me.cmdDisconnectNow.UseVisualStyleBackColor = False
		'
		'pbCountDown
		'
		Me.pbCountDown.Location = New System.Drawing.Point(20, 61)
		Me.pbCountDown.Name = "pbCountDown"
		Me.pbCountDown.OcxState = CType(resources.GetObject("pbCountDown.OcxState"), System.Windows.Forms.AxHost.State)
		Me.pbCountDown.Size = New System.Drawing.Size(214, 12)
		Me.pbCountDown.TabIndex = 4
		'
		'cmdCancel
		'
		Me.cmdCancel.BackColor = System.Drawing.SystemColors.Control
		Me.cmdCancel.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdCancel.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdCancel.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdCancel.Location = New System.Drawing.Point(134, 79)
		Me.cmdCancel.Name = "cmdCancel"
		Me.cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdCancel.Size = New System.Drawing.Size(100, 24)
		Me.cmdCancel.TabIndex = 3
		Me.cmdCancel.Text = "Cancel"
		Me.cmdCancel.UseVisualStyleBackColor = False
		'
		'tmrCountDown
		'
		Me.tmrCountDown.Interval = 1
		'
		'lblMinSec
		'
		Me.lblMinSec.BackColor = System.Drawing.SystemColors.Control
		Me.lblMinSec.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblMinSec.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblMinSec.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblMinSec.Location = New System.Drawing.Point(6, 5)
		Me.lblMinSec.Name = "lblMinSec"
		Me.lblMinSec.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblMinSec.Size = New System.Drawing.Size(34, 17)
		Me.lblMinSec.TabIndex = 2
		Me.lblMinSec.Text = "0 Sec."
		'
		'lblMaxSec
		'
		Me.lblMaxSec.BackColor = System.Drawing.SystemColors.Control
		Me.lblMaxSec.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblMaxSec.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblMaxSec.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblMaxSec.Location = New System.Drawing.Point(194, 5)
		Me.lblMaxSec.Name = "lblMaxSec"
		Me.lblMaxSec.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblMaxSec.Size = New System.Drawing.Size(54, 14)
		Me.lblMaxSec.TabIndex = 1
		Me.lblMaxSec.Text = "120 Sec."
		Me.lblMaxSec.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'lblMessage
		'
		Me.lblMessage.BackColor = System.Drawing.SystemColors.Control
		Me.lblMessage.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblMessage.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblMessage.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblMessage.Location = New System.Drawing.Point(40, 6)
		Me.lblMessage.Name = "lblMessage"
		Me.lblMessage.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblMessage.Size = New System.Drawing.Size(140, 46)
		Me.lblMessage.TabIndex = 0
		Me.lblMessage.Text = "Auto Terminate Timer"
		'
		'frmInactivityDisconnect
		'
		Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
		Me.BackColor = System.Drawing.SystemColors.Control
		Me.ClientSize = New System.Drawing.Size(250, 108)
		Me.ControlBox = False
		Me.Controls.Add(Me.cmdDisconnectNow)
		Me.Controls.Add(Me.pbCountDown)
		Me.Controls.Add(Me.cmdCancel)
		Me.Controls.Add(Me.lblMinSec)
		Me.Controls.Add(Me.lblMaxSec)
		Me.Controls.Add(Me.lblMessage)
		Me.Cursor = System.Windows.Forms.Cursors.Default
		Me.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
		Me.Location = New System.Drawing.Point(382, 200)
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "frmInactivityDisconnect"
		Me.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ShowInTaskbar = False
		Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
		Me.Text = "Inactivity Disconnection"
		CType(Me.pbCountDown, System.ComponentModel.ISupportInitialize).EndInit()
		Me.ResumeLayout(False)

	End Sub
#End Region 
End Class
