Partial Class frmTime
#Region "Windows Form Designer generated code "
	'Form overrides dispose to clean up the component list.
	Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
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
	Public WithEvents StatusBar1 As AxComctlLib.AxStatusBar
	Public WithEvents cmdOK As System.Windows.Forms.Button
	Public WithEvents txtMinute As System.Windows.Forms.TextBox
	Public WithEvents txtHour As System.Windows.Forms.TextBox
	Public WithEvents Label1 As System.Windows.Forms.Label
	Public WithEvents Frame1 As System.Windows.Forms.Panel
	Public WithEvents UpDown1 As System.Windows.Forms.VScrollBar
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container
		Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmTime))
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
		Me.StatusBar1 = New AxComctlLib.AxStatusBar
		Me.cmdOK = New System.Windows.Forms.Button
		Me.Frame1 = New System.Windows.Forms.Panel
		Me.txtMinute = New System.Windows.Forms.TextBox
		Me.txtHour = New System.Windows.Forms.TextBox
		Me.Label1 = New System.Windows.Forms.Label
		Me.UpDown1 = New System.Windows.Forms.VScrollBar
		CType(Me.StatusBar1, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.Frame1.SuspendLayout()
		Me.SuspendLayout()
		'
		'StatusBar1
		'
		Me.StatusBar1.Dock = System.Windows.Forms.DockStyle.Bottom
		Me.StatusBar1.Location = New System.Drawing.Point(0, 71)
		Me.StatusBar1.Name = "StatusBar1"
		Me.StatusBar1.OcxState = CType(resources.GetObject("StatusBar1.OcxState"), System.Windows.Forms.AxHost.State)
		Me.StatusBar1.Size = New System.Drawing.Size(255, 20)
		Me.StatusBar1.TabIndex = 5
		'
		'cmdOK
		'
		Me.cmdOK.BackColor = System.Drawing.SystemColors.Control
		Me.cmdOK.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdOK.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdOK.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdOK.Location = New System.Drawing.Point(152, 24)
		Me.cmdOK.Name = "cmdOK"
		Me.cmdOK.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdOK.Size = New System.Drawing.Size(85, 28)
		Me.cmdOK.TabIndex = 6
		Me.cmdOK.Text = "&OK"
		'
		'Frame1
		'
		Me.Frame1.BackColor = System.Drawing.SystemColors.ActiveCaptionText
		Me.Frame1.Controls.Add(Me.txtMinute)
		Me.Frame1.Controls.Add(Me.txtHour)
		Me.Frame1.Controls.Add(Me.Label1)
		Me.Frame1.Cursor = System.Windows.Forms.Cursors.Default
		Me.Frame1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame1.Location = New System.Drawing.Point(8, 16)
		Me.Frame1.Name = "Frame1"
		Me.Frame1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Frame1.Size = New System.Drawing.Size(96, 40)
		Me.Frame1.TabIndex = 0
		Me.Frame1.Text = "Frame1"
		'
		'txtMinute
		'
		Me.txtMinute.AcceptsReturn = True
		Me.txtMinute.AutoSize = False
		Me.txtMinute.BackColor = System.Drawing.SystemColors.Window
		Me.txtMinute.BorderStyle = System.Windows.Forms.BorderStyle.None
		Me.txtMinute.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtMinute.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtMinute.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtMinute.Location = New System.Drawing.Point(64, 8)
		Me.txtMinute.MaxLength = 2
		Me.txtMinute.Name = "txtMinute"
		Me.txtMinute.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtMinute.Size = New System.Drawing.Size(27, 27)
		Me.txtMinute.TabIndex = 3
		Me.txtMinute.Text = "00"
		'
		'txtHour
		'
		Me.txtHour.AcceptsReturn = True
		Me.txtHour.AutoSize = False
		Me.txtHour.BackColor = System.Drawing.SystemColors.Window
		Me.txtHour.BorderStyle = System.Windows.Forms.BorderStyle.None
		Me.txtHour.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtHour.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtHour.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtHour.Location = New System.Drawing.Point(8, 8)
		Me.txtHour.MaxLength = 3
		Me.txtHour.Name = "txtHour"
		Me.txtHour.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtHour.Size = New System.Drawing.Size(27, 24)
		Me.txtHour.TabIndex = 1
		Me.txtHour.Text = "00"
		Me.txtHour.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
		'
		'Label1
		'
		Me.Label1.BackColor = System.Drawing.SystemColors.ActiveCaptionText
		Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label1.Enabled = False
		Me.Label1.Font = New System.Drawing.Font("Arial", 13.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label1.Location = New System.Drawing.Point(48, 8)
		Me.Label1.Name = "Label1"
		Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label1.Size = New System.Drawing.Size(7, 64)
		Me.Label1.TabIndex = 2
		Me.Label1.Text = ":"
		'
		'UpDown1
		'
		Me.UpDown1.LargeChange = 1
		Me.UpDown1.Location = New System.Drawing.Point(104, 16)
		Me.UpDown1.Maximum = 1
		Me.UpDown1.Name = "UpDown1"
		Me.UpDown1.Size = New System.Drawing.Size(16, 41)
		Me.UpDown1.TabIndex = 4
		'
		'frmTime
		'
		Me.AcceptButton = Me.cmdOK
		Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
		Me.BackColor = System.Drawing.SystemColors.Control
		Me.ClientSize = New System.Drawing.Size(255, 91)
		Me.ControlBox = False
		Me.Controls.Add(Me.UpDown1)
		Me.Controls.Add(Me.StatusBar1)
		Me.Controls.Add(Me.cmdOK)
		Me.Controls.Add(Me.Frame1)
		Me.Cursor = System.Windows.Forms.Cursors.Default
		Me.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
		Me.KeyPreview = True
		Me.Location = New System.Drawing.Point(429, 327)
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "frmTime"
		Me.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ShowInTaskbar = False
		Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
		Me.Text = "Time Input"
		CType(Me.StatusBar1, System.ComponentModel.ISupportInitialize).EndInit()
		Me.Frame1.ResumeLayout(False)
		Me.ResumeLayout(False)

	End Sub
#End Region
End Class
