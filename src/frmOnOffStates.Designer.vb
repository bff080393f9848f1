<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class frmOnOffStates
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
	Public WithEvents _optStates_0 As System.Windows.Forms.RadioButton
	Public WithEvents _optStates_1 As System.Windows.Forms.RadioButton
	Public WithEvents cmdCancel As System.Windows.Forms.Button
	Public WithEvents cmdOk As System.Windows.Forms.Button
	Public WithEvents Label1 As System.Windows.Forms.Label
	Public WithEvents optStates As Microsoft.VisualBasic.Compatibility.VB6.RadioButtonArray
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmOnOffStates))
		Me.components = New System.ComponentModel.Container()
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(components)
		Me.ToolTip1.Active = True
		Me._optStates_0 = New System.Windows.Forms.RadioButton()
		Me._optStates_1 = New System.Windows.Forms.RadioButton()
		Me.cmdCancel = New System.Windows.Forms.Button()
		Me.cmdOk = New System.Windows.Forms.Button()
		Me.Label1 = New System.Windows.Forms.Label()
		Me.optStates = New Microsoft.VisualBasic.Compatibility.VB6.RadioButtonArray(components)
		CType(Me.optStates, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
		Me.Text = "Set State"
		Me.ClientSize = New System.Drawing.Size(282, 121)
		Me.Location = New System.Drawing.Point(298, 224)
		Me.ControlBox = False
		Me.ShowInTaskbar = False
		Me.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
		Me.BackColor = System.Drawing.SystemColors.Control
		Me.Enabled = True
		Me.KeyPreview = False
		Me.MaximizeBox = True
		Me.MinimizeBox = True
		Me.Cursor = System.Windows.Forms.Cursors.Default
		Me.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.HelpButton = False
		Me.WindowState = System.Windows.Forms.FormWindowState.Normal
		Me.Name = "frmOnOffStates"
		Me._optStates_0.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		Me._optStates_0.Text = "O&ff"
		Me._optStates_0.Size = New System.Drawing.Size(129, 25)
		Me._optStates_0.Location = New System.Drawing.Point(40, 48)
		Me._optStates_0.TabIndex = 3
		Me._optStates_0.Tag = "0,Off"
		Me._optStates_0.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._optStates_0.CheckAlign = System.Drawing.ContentAlignment.MiddleLeft
		Me._optStates_0.BackColor = System.Drawing.SystemColors.Control
		Me._optStates_0.CausesValidation = True
		Me._optStates_0.Enabled = True
		Me._optStates_0.ForeColor = System.Drawing.SystemColors.ControlText
		Me._optStates_0.Cursor = System.Windows.Forms.Cursors.Default
		Me._optStates_0.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._optStates_0.Appearance = System.Windows.Forms.Appearance.Normal
		Me._optStates_0.TabStop = True
		Me._optStates_0.Checked = False
		Me._optStates_0.Visible = True
		Me._optStates_0.Name = "_optStates_0"
		Me._optStates_1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		Me._optStates_1.Text = "O&n"
		Me._optStates_1.Size = New System.Drawing.Size(129, 25)
		Me._optStates_1.Location = New System.Drawing.Point(40, 72)
		Me._optStates_1.TabIndex = 4
		Me._optStates_1.Tag = "1,On"
		Me._optStates_1.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._optStates_1.CheckAlign = System.Drawing.ContentAlignment.MiddleLeft
		Me._optStates_1.BackColor = System.Drawing.SystemColors.Control
		Me._optStates_1.CausesValidation = True
		Me._optStates_1.Enabled = True
		Me._optStates_1.ForeColor = System.Drawing.SystemColors.ControlText
		Me._optStates_1.Cursor = System.Windows.Forms.Cursors.Default
		Me._optStates_1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._optStates_1.Appearance = System.Windows.Forms.Appearance.Normal
		Me._optStates_1.TabStop = True
		Me._optStates_1.Checked = False
		Me._optStates_1.Visible = True
		Me._optStates_1.Name = "_optStates_1"
		Me.cmdCancel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
		Me.CancelButton = Me.cmdCancel
		Me.cmdCancel.Text = "&Cancel"
		Me.cmdCancel.Size = New System.Drawing.Size(71, 25)
		Me.cmdCancel.Location = New System.Drawing.Point(200, 80)
		Me.cmdCancel.TabIndex = 1
		Me.cmdCancel.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdCancel.BackColor = System.Drawing.SystemColors.Control
		Me.cmdCancel.CausesValidation = True
		Me.cmdCancel.Enabled = True
		Me.cmdCancel.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdCancel.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdCancel.TabStop = True
		Me.cmdCancel.Name = "cmdCancel"
		Me.cmdOk.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
		Me.cmdOk.Text = "&OK"
		Me.AcceptButton = Me.cmdOk
		Me.cmdOk.Size = New System.Drawing.Size(71, 25)
		Me.cmdOk.Location = New System.Drawing.Point(200, 48)
		Me.cmdOk.TabIndex = 0
		Me.cmdOk.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdOk.BackColor = System.Drawing.SystemColors.Control
		Me.cmdOk.CausesValidation = True
		Me.cmdOk.Enabled = True
		Me.cmdOk.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdOk.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdOk.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdOk.TabStop = True
		Me.cmdOk.Name = "cmdOk"
		Me.Label1.Text = "Choose the desired state from the list below"
		Me.Label1.Size = New System.Drawing.Size(255, 41)
		Me.Label1.Location = New System.Drawing.Point(16, 8)
		Me.Label1.TabIndex = 2
		Me.Label1.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopLeft
		Me.Label1.BackColor = System.Drawing.SystemColors.Control
		Me.Label1.Enabled = True
		Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label1.UseMnemonic = True
		Me.Label1.Visible = True
		Me.Label1.AutoSize = False
		Me.Label1.BorderStyle = System.Windows.Forms.BorderStyle.None
		Me.Label1.Name = "Label1"
		Me.Controls.Add(_optStates_0)
		Me.Controls.Add(_optStates_1)
		Me.Controls.Add(cmdCancel)
		Me.Controls.Add(cmdOk)
		Me.Controls.Add(Label1)
		Me.optStates.SetIndex(_optStates_0, CType(0, Short))
		Me.optStates.SetIndex(_optStates_1, CType(1, Short))
		CType(Me.optStates, System.ComponentModel.ISupportInitialize).EndInit()
	End Sub
#End Region 
End Class
