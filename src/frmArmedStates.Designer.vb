Partial Friend Class frmArmedStates
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerNonUserCode()> _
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
		FormsCollection.FormsList.Add(Me)
		InitializeComponent()
	End Sub
	'Form overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()> _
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
    Public WithEvents _optStates_3 As System.Windows.Forms.RadioButton
    Public WithEvents _optStates_2 As System.Windows.Forms.RadioButton
    Public WithEvents _optStates_1 As System.Windows.Forms.RadioButton
    Public WithEvents _optStates_0 As System.Windows.Forms.RadioButton
    Public WithEvents Frame1 As System.Windows.Forms.GroupBox
    Public WithEvents cmdCancel As System.Windows.Forms.Button
    Public WithEvents cmdOK As System.Windows.Forms.Button
    Public WithEvents Label1 As System.Windows.Forms.Label
	Public WithEvents optStates As Microsoft.VisualBasic.Compatibility.VB6.RadioButtonArray
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> _
	Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmArmedStates))
        Me.components = New System.ComponentModel.Container()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.ToolTip1.Active = True
        Me.Frame1 = New System.Windows.Forms.GroupBox()
        Me._optStates_3 = New System.Windows.Forms.RadioButton()
        Me._optStates_2 = New System.Windows.Forms.RadioButton()
        Me._optStates_1 = New System.Windows.Forms.RadioButton()
        Me._optStates_0 = New System.Windows.Forms.RadioButton()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.cmdOK = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.optStates = New Microsoft.VisualBasic.Compatibility.VB6.RadioButtonArray(Me.components)
        CType(Me.optStates, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Text = "Set Armed State"
        Me.ClientSize = New System.Drawing.Size(431, 205)
        Me.Location = New System.Drawing.Point(75, 139)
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
        Me.Name = "frmArmedStates"
        Me.Frame1.Text = "Area Armed States"
        Me.Frame1.Size = New System.Drawing.Size(313, 129)
        Me.Frame1.Location = New System.Drawing.Point(14, 56)
        Me.Frame1.TabIndex = 3
        Me.Frame1.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame1.BackColor = System.Drawing.SystemColors.Control
        Me.Frame1.Enabled = True
        Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame1.Visible = True
        Me.Frame1.Name = "Frame1"
        Me._optStates_3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me._optStates_3.Text = "Custom Protection"
        Me._optStates_3.Size = New System.Drawing.Size(137, 17)
        Me._optStates_3.Location = New System.Drawing.Point(8, 96)
        Me._optStates_3.TabIndex = 7
        Me._optStates_3.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._optStates_3.CheckAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me._optStates_3.BackColor = System.Drawing.SystemColors.Control
        Me._optStates_3.CausesValidation = True
        Me._optStates_3.Enabled = True
        Me._optStates_3.ForeColor = System.Drawing.SystemColors.ControlText
        Me._optStates_3.Cursor = System.Windows.Forms.Cursors.Default
        Me._optStates_3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._optStates_3.Appearance = System.Windows.Forms.Appearance.Normal
        Me._optStates_3.TabStop = True
        Me._optStates_3.Checked = False
        Me._optStates_3.Visible = True
        Me._optStates_3.Name = "_optStates_3"
        Me._optStates_2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me._optStates_2.Text = "Occupied Protection"
        Me._optStates_2.Size = New System.Drawing.Size(129, 25)
        Me._optStates_2.Location = New System.Drawing.Point(8, 64)
        Me._optStates_2.TabIndex = 6
        Me._optStates_2.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._optStates_2.CheckAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me._optStates_2.BackColor = System.Drawing.SystemColors.Control
        Me._optStates_2.CausesValidation = True
        Me._optStates_2.Enabled = True
        Me._optStates_2.ForeColor = System.Drawing.SystemColors.ControlText
        Me._optStates_2.Cursor = System.Windows.Forms.Cursors.Default
        Me._optStates_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._optStates_2.Appearance = System.Windows.Forms.Appearance.Normal
        Me._optStates_2.TabStop = True
        Me._optStates_2.Checked = False
        Me._optStates_2.Visible = True
        Me._optStates_2.Name = "_optStates_2"
        Me._optStates_1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me._optStates_1.Text = "Unoccupied Protection"
        Me._optStates_1.Size = New System.Drawing.Size(187, 25)
        Me._optStates_1.Location = New System.Drawing.Point(8, 40)
        Me._optStates_1.TabIndex = 5
        Me._optStates_1.Tag = "01,All On with Delay"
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
        Me._optStates_0.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me._optStates_0.Text = "Disarm"
        Me._optStates_0.Size = New System.Drawing.Size(187, 17)
        Me._optStates_0.Location = New System.Drawing.Point(8, 20)
        Me._optStates_0.TabIndex = 4
        Me._optStates_0.Tag = "00,Disarm"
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
        Me.cmdCancel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.CancelButton = Me.cmdCancel
        Me.cmdCancel.Text = "&Cancel"
        Me.cmdCancel.Size = New System.Drawing.Size(70, 24)
        Me.cmdCancel.Location = New System.Drawing.Point(336, 48)
        Me.cmdCancel.TabIndex = 2
        Me.cmdCancel.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCancel.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCancel.CausesValidation = True
        Me.cmdCancel.Enabled = True
        Me.cmdCancel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCancel.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdCancel.TabStop = True
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdOK.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.cmdOK.Text = "&OK"
        Me.AcceptButton = Me.cmdOK
        Me.cmdOK.Size = New System.Drawing.Size(70, 24)
        Me.cmdOK.Location = New System.Drawing.Point(336, 14)
        Me.cmdOK.TabIndex = 1
        Me.cmdOK.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdOK.BackColor = System.Drawing.SystemColors.Control
        Me.cmdOK.CausesValidation = True
        Me.cmdOK.Enabled = True
        Me.cmdOK.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdOK.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdOK.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdOK.TabStop = True
        Me.cmdOK.Name = "cmdOK"
        Me.Label1.Text = "Choose the desired arm state from the list below"
        Me.Label1.Size = New System.Drawing.Size(297, 33)
        Me.Label1.Location = New System.Drawing.Point(16, 8)
        Me.Label1.TabIndex = 0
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
        Me.Controls.Add(Frame1)
        Me.Controls.Add(cmdCancel)
        Me.Controls.Add(cmdOK)
        Me.Controls.Add(Label1)
        Me.Frame1.Controls.Add(_optStates_3)
        Me.Frame1.Controls.Add(_optStates_2)
        Me.Frame1.Controls.Add(_optStates_1)
        Me.Frame1.Controls.Add(_optStates_0)
        Me.optStates.SetIndex(_optStates_3, CType(3, Short))
        Me.optStates.SetIndex(_optStates_2, CType(2, Short))
        Me.optStates.SetIndex(_optStates_1, CType(1, Short))
        Me.optStates.SetIndex(_optStates_0, CType(0, Short))
        CType(Me.optStates, System.ComponentModel.ISupportInitialize).EndInit()
    End Sub
#End Region 
#Region "Upgrade Support "
    Private Shared m_vb6FormDefInstance As frmArmedStates
    Private Shared m_InitializingDefInstance As Boolean
    Public Shared Property DefInstance() As frmArmedStates
        Get
            If m_vb6FormDefInstance Is Nothing OrElse m_vb6FormDefInstance.IsDisposed Then
                m_InitializingDefInstance = True
                m_vb6FormDefInstance = New frmArmedStates()
                m_InitializingDefInstance = False
            End If
            DefInstance = m_vb6FormDefInstance
        End Get
        Set(ByVal Value As frmArmedStates)
            m_vb6FormDefInstance = Value
        End Set
    End Property
#End Region 
End Class
