Option Strict Off
Option Explicit On
Partial Friend Class frmPointStates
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
	Public WithEvents _optPointStates_2 As System.Windows.Forms.RadioButton
	Public WithEvents _optPointStates_1 As System.Windows.Forms.RadioButton
	Public WithEvents Frame1 As System.Windows.Forms.GroupBox
	Public WithEvents cmdCancel As System.Windows.Forms.Button
	Public WithEvents cmdOk As System.Windows.Forms.Button
	Public WithEvents Label1 As System.Windows.Forms.Label
	Public WithEvents optPointStates As Microsoft.VisualBasic.Compatibility.VB6.RadioButtonArray
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmPointStates))
		Me.components = New System.ComponentModel.Container()
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(components)
        Me.ToolTip1.Active = True
        Me.Frame1 = New System.Windows.Forms.GroupBox()
        Me._optPointStates_2 = New System.Windows.Forms.RadioButton()
        Me._optPointStates_1 = New System.Windows.Forms.RadioButton()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.cmdOk = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.optPointStates = New Microsoft.VisualBasic.Compatibility.VB6.RadioButtonArray(components)
        CType(Me.optPointStates, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Text = "Set Point State"
        Me.ClientSize = New System.Drawing.Size(282, 143)
        Me.Location = New System.Drawing.Point(395, 198)
        Me.ControlBox = False
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.ShowInTaskbar = False
        Me.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.Enabled = True
        Me.KeyPreview = False
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.HelpButton = False
        Me.WindowState = System.Windows.Forms.FormWindowState.Normal
        Me.Name = "frmPointStates"
        Me.Frame1.Text = "Point States"
        Me.Frame1.Size = New System.Drawing.Size(169, 89)
        Me.Frame1.Location = New System.Drawing.Point(16, 42)
        Me.Frame1.TabIndex = 2
        Me.Frame1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame1.BackColor = System.Drawing.SystemColors.Control
        Me.Frame1.Enabled = True
        Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame1.Visible = True
        Me.Frame1.Name = "Frame1"
        Me._optPointStates_2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me._optPointStates_2.Text = "Disable Point"
        Me._optPointStates_2.Enabled = False
        Me._optPointStates_2.Size = New System.Drawing.Size(129, 25)
        Me._optPointStates_2.Location = New System.Drawing.Point(24, 48)
        Me._optPointStates_2.TabIndex = 4
        Me._optPointStates_2.Tag = "Yes"
        Me._optPointStates_2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._optPointStates_2.CheckAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me._optPointStates_2.BackColor = System.Drawing.SystemColors.Control
        Me._optPointStates_2.CausesValidation = True
        Me._optPointStates_2.ForeColor = System.Drawing.SystemColors.ControlText
        Me._optPointStates_2.Cursor = System.Windows.Forms.Cursors.Default
        Me._optPointStates_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._optPointStates_2.Appearance = System.Windows.Forms.Appearance.Normal
        Me._optPointStates_2.TabStop = True
        Me._optPointStates_2.Checked = False
        Me._optPointStates_2.Visible = True
        Me._optPointStates_2.Name = "_optPointStates_2"
        Me._optPointStates_1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me._optPointStates_1.Text = "Enable Point"
        Me._optPointStates_1.Enabled = False
        Me._optPointStates_1.Size = New System.Drawing.Size(129, 25)
        Me._optPointStates_1.Location = New System.Drawing.Point(24, 24)
        Me._optPointStates_1.TabIndex = 3
        Me._optPointStates_1.Tag = "No"
        Me._optPointStates_1.Checked = True
        Me._optPointStates_1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._optPointStates_1.CheckAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me._optPointStates_1.BackColor = System.Drawing.SystemColors.Control
        Me._optPointStates_1.CausesValidation = True
        Me._optPointStates_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me._optPointStates_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._optPointStates_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._optPointStates_1.Appearance = System.Windows.Forms.Appearance.Normal
        Me._optPointStates_1.TabStop = True
        Me._optPointStates_1.Visible = True
        Me._optPointStates_1.Name = "_optPointStates_1"
        Me.cmdCancel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.CancelButton = Me.cmdCancel
        Me.cmdCancel.Text = "Cancel"
        Me.cmdCancel.Size = New System.Drawing.Size(71, 25)
        Me.cmdCancel.Location = New System.Drawing.Point(200, 79)
        Me.cmdCancel.TabIndex = 1
        Me.cmdCancel.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCancel.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCancel.CausesValidation = True
        Me.cmdCancel.Enabled = True
        Me.cmdCancel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCancel.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdCancel.TabStop = True
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdOk.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.cmdOk.Text = "OK"
        Me.AcceptButton = Me.cmdOk
        Me.cmdOk.Size = New System.Drawing.Size(71, 25)
        Me.cmdOk.Location = New System.Drawing.Point(200, 48)
        Me.cmdOk.TabIndex = 0
        Me.cmdOk.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdOk.BackColor = System.Drawing.SystemColors.Control
        Me.cmdOk.CausesValidation = True
        Me.cmdOk.Enabled = True
        Me.cmdOk.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdOk.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdOk.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdOk.TabStop = True
        Me.cmdOk.Name = "cmdOk"
        Me.Label1.Text = "Choose the desired point state from the list below "
        Me.Label1.Size = New System.Drawing.Size(233, 35)
        Me.Label1.Location = New System.Drawing.Point(16, 8)
        Me.Label1.TabIndex = 5
        Me.Label1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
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
        Me.Controls.Add(cmdOk)
        Me.Controls.Add(Label1)
        Me.Frame1.Controls.Add(_optPointStates_2)
        Me.Frame1.Controls.Add(_optPointStates_1)
        Me.optPointStates.SetIndex(_optPointStates_2, CType(2, Short))
        Me.optPointStates.SetIndex(_optPointStates_1, CType(1, Short))
        CType(Me.optPointStates, System.ComponentModel.ISupportInitialize).EndInit()
    End Sub
#End Region 
End Class
