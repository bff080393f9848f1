Option Strict Off
Option Explicit On
Partial Class frmMsgDetail
#Region "Windows Form Designer generated code "
	Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		FormsCollection.FormsList.Remove(Me)
		If Disposing Then
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(Disposing)
	End Sub
	Private components As System.ComponentModel.IContainer
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmMsgDetail))
        Me.components = New System.ComponentModel.Container()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.ToolTip1.Active = True
        Me.cmdOwner = New System.Windows.Forms.Button()
        Me.cmdName = New System.Windows.Forms.Button()
        Me.cmdDescription = New System.Windows.Forms.Button()
        Me.cmdPanelData = New System.Windows.Forms.Button()
        Me.cmdRPSData = New System.Windows.Forms.Button()
        Me.txtDetails = New System.Windows.Forms.TextBox()
        Me.cmdClose = New System.Windows.Forms.Button()
        Me.lblPanelData = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.lblID = New System.Windows.Forms.Label()
        Me.lblPriority = New System.Windows.Forms.Label()
        Me.lblName = New System.Windows.Forms.Label()
        Me.lblDescription = New System.Windows.Forms.Label()
        Me.lblOwner = New System.Windows.Forms.Label()
        Me.lblRPSData = New System.Windows.Forms.Label()
        Me.lblTimeStamp = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        '
        'frmMsgDetail
        '
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Text = "Message Details"
        Me.ClientSize = New System.Drawing.Size(422, 250)
        Me.Location = New System.Drawing.Point(282, 251)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.ShowInTaskbar = False
        Me.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ControlBox = True
        Me.Enabled = True
        Me.KeyPreview = False
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.HelpButton = False
        Me.WindowState = System.Windows.Forms.FormWindowState.Normal
        Me.Name = "frmMsgDetail"
        '
        'cmdOwner
        '
        Me.cmdOwner.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.cmdOwner.Text = "?"
        Me.cmdOwner.Size = New System.Drawing.Size(17, 17)
        Me.cmdOwner.Location = New System.Drawing.Point(395, 115)
        Me.cmdOwner.TabIndex = 3
        Me.cmdOwner.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdOwner.BackColor = System.Drawing.SystemColors.Control
        Me.cmdOwner.CausesValidation = True
        Me.cmdOwner.Enabled = True
        Me.cmdOwner.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdOwner.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdOwner.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdOwner.TabStop = True
        Me.cmdOwner.Name = "cmdOwner"
        '
        'cmdName
        '
        Me.cmdName.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.cmdName.Text = "?"
        Me.cmdName.Size = New System.Drawing.Size(17, 17)
        Me.cmdName.Location = New System.Drawing.Point(395, 68)
        Me.cmdName.TabIndex = 1
        Me.cmdName.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdName.BackColor = System.Drawing.SystemColors.Control
        Me.cmdName.CausesValidation = True
        Me.cmdName.Enabled = True
        Me.cmdName.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdName.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdName.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdName.TabStop = True
        Me.cmdName.Name = "cmdName"
        '
        'cmdDescription
        '
        Me.cmdDescription.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.cmdDescription.Text = "?"
        Me.cmdDescription.Size = New System.Drawing.Size(17, 17)
        Me.cmdDescription.Location = New System.Drawing.Point(395, 92)
        Me.cmdDescription.TabIndex = 2
        Me.cmdDescription.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdDescription.BackColor = System.Drawing.SystemColors.Control
        Me.cmdDescription.CausesValidation = True
        Me.cmdDescription.Enabled = True
        Me.cmdDescription.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdDescription.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdDescription.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdDescription.TabStop = True
        Me.cmdDescription.Name = "cmdDescription"
        '
        'cmdPanelData
        '
        Me.cmdPanelData.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.cmdPanelData.Text = "?"
        Me.cmdPanelData.Size = New System.Drawing.Size(17, 17)
        Me.cmdPanelData.Location = New System.Drawing.Point(395, 168)
        Me.cmdPanelData.TabIndex = 5
        Me.cmdPanelData.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPanelData.BackColor = System.Drawing.SystemColors.Control
        Me.cmdPanelData.CausesValidation = True
        Me.cmdPanelData.Enabled = True
        Me.cmdPanelData.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdPanelData.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdPanelData.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdPanelData.TabStop = True
        Me.cmdPanelData.Name = "cmdPanelData"
        '
        'cmdRPSData
        '
        Me.cmdRPSData.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.cmdRPSData.Text = "?"
        Me.cmdRPSData.Size = New System.Drawing.Size(17, 17)
        Me.cmdRPSData.Location = New System.Drawing.Point(395, 144)
        Me.cmdRPSData.TabIndex = 4
        Me.cmdRPSData.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdRPSData.BackColor = System.Drawing.SystemColors.Control
        Me.cmdRPSData.CausesValidation = True
        Me.cmdRPSData.Enabled = True
        Me.cmdRPSData.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdRPSData.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdRPSData.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdRPSData.TabStop = True
        Me.cmdRPSData.Name = "cmdRPSData"
        '
        'txtDetails
        '
        Me.txtDetails.AutoSize = False
        Me.txtDetails.BackColor = System.Drawing.SystemColors.Menu
        Me.txtDetails.Size = New System.Drawing.Size(372, 201)
        Me.txtDetails.Location = New System.Drawing.Point(16, 16)
        Me.txtDetails.ReadOnly = True
        Me.txtDetails.Multiline = True
        Me.txtDetails.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtDetails.TabIndex = 22
        Me.txtDetails.TabStop = False
        Me.txtDetails.Text = "txtDetails"
        Me.txtDetails.Visible = False
        Me.txtDetails.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDetails.AcceptsReturn = True
        Me.txtDetails.TextAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me.txtDetails.CausesValidation = True
        Me.txtDetails.Enabled = True
        Me.txtDetails.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtDetails.HideSelection = True
        Me.txtDetails.MaxLength = 0
        Me.txtDetails.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtDetails.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtDetails.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.txtDetails.Name = "txtDetails"
        '
        'cmdClose
        '
        Me.cmdClose.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.cmdClose.Text = "Close"
        Me.AcceptButton = Me.cmdClose
        Me.cmdClose.Size = New System.Drawing.Size(77, 20)
        Me.cmdClose.Location = New System.Drawing.Point(314, 223)
        Me.cmdClose.TabIndex = 0
        Me.cmdClose.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdClose.BackColor = System.Drawing.SystemColors.Control
        Me.cmdClose.CausesValidation = True
        Me.cmdClose.Enabled = True
        Me.cmdClose.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdClose.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdClose.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdClose.TabStop = True
        Me.cmdClose.Name = "cmdClose"
        '
        'lblPanelData
        '
        Me.lblPanelData.Text = "lblPanelData"
        Me.lblPanelData.Size = New System.Drawing.Size(267, 16)
        Me.lblPanelData.Location = New System.Drawing.Point(119, 168)
        Me.lblPanelData.TabIndex = 21
        Me.lblPanelData.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPanelData.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me.lblPanelData.BackColor = System.Drawing.SystemColors.Control
        Me.lblPanelData.Enabled = True
        Me.lblPanelData.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblPanelData.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblPanelData.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblPanelData.UseMnemonic = True
        Me.lblPanelData.Visible = True
        Me.lblPanelData.AutoSize = False
        Me.lblPanelData.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lblPanelData.Name = "lblPanelData"
        '
        'Label1
        '
        Me.Label1.Text = "Panel Data"
        Me.Label1.Size = New System.Drawing.Size(78, 24)
        Me.Label1.Location = New System.Drawing.Point(19, 168)
        Me.Label1.TabIndex = 20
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
        '
        'Label3
        '
        Me.Label3.Text = "ID"
        Me.Label3.Size = New System.Drawing.Size(78, 24)
        Me.Label3.Location = New System.Drawing.Point(19, 21)
        Me.Label3.TabIndex = 19
        Me.Label3.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me.Label3.BackColor = System.Drawing.SystemColors.Control
        Me.Label3.Enabled = True
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label3.UseMnemonic = True
        Me.Label3.Visible = True
        Me.Label3.AutoSize = False
        Me.Label3.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.Label3.Name = "Label3"
        '
        'Label4
        '
        Me.Label4.Text = "Priority"
        Me.Label4.Size = New System.Drawing.Size(78, 24)
        Me.Label4.Location = New System.Drawing.Point(19, 43)
        Me.Label4.TabIndex = 18
        Me.Label4.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me.Label4.BackColor = System.Drawing.SystemColors.Control
        Me.Label4.Enabled = True
        Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label4.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label4.UseMnemonic = True
        Me.Label4.Visible = True
        Me.Label4.AutoSize = False
        Me.Label4.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.Label4.Name = "Label4"
        '
        'Label5
        '
        Me.Label5.Text = "Name"
        Me.Label5.Size = New System.Drawing.Size(78, 24)
        Me.Label5.Location = New System.Drawing.Point(19, 70)
        Me.Label5.TabIndex = 17
        Me.Label5.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me.Label5.BackColor = System.Drawing.SystemColors.Control
        Me.Label5.Enabled = True
        Me.Label5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label5.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label5.UseMnemonic = True
        Me.Label5.Visible = True
        Me.Label5.AutoSize = False
        Me.Label5.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.Label5.Name = "Label5"
        '
        'Label6
        '
        Me.Label6.Text = "Description"
        Me.Label6.Size = New System.Drawing.Size(78, 24)
        Me.Label6.Location = New System.Drawing.Point(19, 92)
        Me.Label6.TabIndex = 16
        Me.Label6.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me.Label6.BackColor = System.Drawing.SystemColors.Control
        Me.Label6.Enabled = True
        Me.Label6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label6.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label6.UseMnemonic = True
        Me.Label6.Visible = True
        Me.Label6.AutoSize = False
        Me.Label6.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.Label6.Name = "Label6"
        '
        'Label7
        '
        Me.Label7.Text = "Owner"
        Me.Label7.Size = New System.Drawing.Size(78, 24)
        Me.Label7.Location = New System.Drawing.Point(19, 115)
        Me.Label7.TabIndex = 15
        Me.Label7.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me.Label7.BackColor = System.Drawing.SystemColors.Control
        Me.Label7.Enabled = True
        Me.Label7.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label7.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label7.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label7.UseMnemonic = True
        Me.Label7.Visible = True
        Me.Label7.AutoSize = False
        Me.Label7.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.Label7.Name = "Label7"
        '
        'Label8
        '
        Me.Label8.Text = "RPS Data"
        Me.Label8.Size = New System.Drawing.Size(78, 24)
        Me.Label8.Location = New System.Drawing.Point(19, 144)
        Me.Label8.TabIndex = 14
        Me.Label8.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me.Label8.BackColor = System.Drawing.SystemColors.Control
        Me.Label8.Enabled = True
        Me.Label8.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label8.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label8.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label8.UseMnemonic = True
        Me.Label8.Visible = True
        Me.Label8.AutoSize = False
        Me.Label8.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.Label8.Name = "Label8"
        '
        'lblID
        '
        Me.lblID.Text = "lblID"
        Me.lblID.Size = New System.Drawing.Size(267, 16)
        Me.lblID.Location = New System.Drawing.Point(119, 23)
        Me.lblID.TabIndex = 13
        Me.lblID.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblID.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me.lblID.BackColor = System.Drawing.SystemColors.Control
        Me.lblID.Enabled = True
        Me.lblID.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblID.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblID.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblID.UseMnemonic = True
        Me.lblID.Visible = True
        Me.lblID.AutoSize = False
        Me.lblID.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lblID.Name = "lblID"
        '
        'lblPriority
        '
        Me.lblPriority.Text = "lblPriority"
        Me.lblPriority.Size = New System.Drawing.Size(267, 16)
        Me.lblPriority.Location = New System.Drawing.Point(119, 43)
        Me.lblPriority.TabIndex = 12
        Me.lblPriority.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPriority.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me.lblPriority.BackColor = System.Drawing.SystemColors.Control
        Me.lblPriority.Enabled = True
        Me.lblPriority.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblPriority.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblPriority.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblPriority.UseMnemonic = True
        Me.lblPriority.Visible = True
        Me.lblPriority.AutoSize = False
        Me.lblPriority.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lblPriority.Name = "lblPriority"
        '
        'lblName
        '
        Me.lblName.Text = "lblName"
        Me.lblName.Size = New System.Drawing.Size(267, 16)
        Me.lblName.Location = New System.Drawing.Point(119, 68)
        Me.lblName.TabIndex = 11
        Me.lblName.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblName.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me.lblName.BackColor = System.Drawing.SystemColors.Control
        Me.lblName.Enabled = True
        Me.lblName.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblName.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblName.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblName.UseMnemonic = True
        Me.lblName.Visible = True
        Me.lblName.AutoSize = False
        Me.lblName.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lblName.Name = "lblName"
        '
        'lblDescription
        '
        Me.lblDescription.Text = "lblDescription"
        Me.lblDescription.Size = New System.Drawing.Size(267, 16)
        Me.lblDescription.Location = New System.Drawing.Point(119, 92)
        Me.lblDescription.TabIndex = 10
        Me.lblDescription.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDescription.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me.lblDescription.BackColor = System.Drawing.SystemColors.Control
        Me.lblDescription.Enabled = True
        Me.lblDescription.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDescription.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblDescription.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblDescription.UseMnemonic = True
        Me.lblDescription.Visible = True
        Me.lblDescription.AutoSize = False
        Me.lblDescription.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lblDescription.Name = "lblDescription"
        '
        'lblOwner
        '
        Me.lblOwner.Text = "lblOwner"
        Me.lblOwner.Size = New System.Drawing.Size(267, 16)
        Me.lblOwner.Location = New System.Drawing.Point(119, 115)
        Me.lblOwner.TabIndex = 9
        Me.lblOwner.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblOwner.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me.lblOwner.BackColor = System.Drawing.SystemColors.Control
        Me.lblOwner.Enabled = True
        Me.lblOwner.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblOwner.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblOwner.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblOwner.UseMnemonic = True
        Me.lblOwner.Visible = True
        Me.lblOwner.AutoSize = False
        Me.lblOwner.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lblOwner.Name = "lblOwner"
        '
        'lblRPSData
        '
        Me.lblRPSData.Text = "lblRPSData"
        Me.lblRPSData.Size = New System.Drawing.Size(267, 16)
        Me.lblRPSData.Location = New System.Drawing.Point(119, 144)
        Me.lblRPSData.TabIndex = 8
        Me.lblRPSData.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblRPSData.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me.lblRPSData.BackColor = System.Drawing.SystemColors.Control
        Me.lblRPSData.Enabled = True
        Me.lblRPSData.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblRPSData.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblRPSData.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblRPSData.UseMnemonic = True
        Me.lblRPSData.Visible = True
        Me.lblRPSData.AutoSize = False
        Me.lblRPSData.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lblRPSData.Name = "lblRPSData"
        '
        'lblTimeStamp
        '
        Me.lblTimeStamp.Text = "lblTimeStamp"
        Me.lblTimeStamp.Size = New System.Drawing.Size(267, 16)
        Me.lblTimeStamp.Location = New System.Drawing.Point(119, 200)
        Me.lblTimeStamp.TabIndex = 7
        Me.lblTimeStamp.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTimeStamp.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me.lblTimeStamp.BackColor = System.Drawing.SystemColors.Control
        Me.lblTimeStamp.Enabled = True
        Me.lblTimeStamp.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTimeStamp.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblTimeStamp.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblTimeStamp.UseMnemonic = True
        Me.lblTimeStamp.Visible = True
        Me.lblTimeStamp.AutoSize = False
        Me.lblTimeStamp.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lblTimeStamp.Name = "lblTimeStamp"
        '
        'Label10
        '
        Me.Label10.Text = "Date"
        Me.Label10.Size = New System.Drawing.Size(78, 24)
        Me.Label10.Location = New System.Drawing.Point(19, 200)
        Me.Label10.TabIndex = 6
        Me.Label10.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me.Label10.BackColor = System.Drawing.SystemColors.Control
        Me.Label10.Enabled = True
        Me.Label10.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label10.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label10.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label10.UseMnemonic = True
        Me.Label10.Visible = True
        Me.Label10.AutoSize = False
        Me.Label10.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.Label10.Name = "Label10"
        Me.Controls.Add(Me.cmdOwner)
        Me.Controls.Add(Me.cmdName)
        Me.Controls.Add(Me.cmdDescription)
        Me.Controls.Add(Me.cmdPanelData)
        Me.Controls.Add(Me.cmdRPSData)
        Me.Controls.Add(Me.txtDetails)
        Me.Controls.Add(Me.cmdClose)
        Me.Controls.Add(Me.lblPanelData)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.lblID)
        Me.Controls.Add(Me.lblPriority)
        Me.Controls.Add(Me.lblName)
        Me.Controls.Add(Me.lblDescription)
        Me.Controls.Add(Me.lblOwner)
        Me.Controls.Add(Me.lblRPSData)
        Me.Controls.Add(Me.lblTimeStamp)
        Me.Controls.Add(Me.Label10)
    End Sub
	Public ToolTip1 As System.Windows.Forms.ToolTip
    Public WithEvents cmdOwner As System.Windows.Forms.Button
	Public WithEvents cmdName As System.Windows.Forms.Button
	Public WithEvents cmdDescription As System.Windows.Forms.Button
	Public WithEvents cmdPanelData As System.Windows.Forms.Button
	Public WithEvents cmdRPSData As System.Windows.Forms.Button
	Public WithEvents txtDetails As System.Windows.Forms.TextBox
	Public WithEvents cmdClose As System.Windows.Forms.Button
	Public WithEvents lblPanelData As System.Windows.Forms.Label
	Public WithEvents Label1 As System.Windows.Forms.Label
	Public WithEvents Label3 As System.Windows.Forms.Label
	Public WithEvents Label4 As System.Windows.Forms.Label
	Public WithEvents Label5 As System.Windows.Forms.Label
	Public WithEvents Label6 As System.Windows.Forms.Label
	Public WithEvents Label7 As System.Windows.Forms.Label
	Public WithEvents Label8 As System.Windows.Forms.Label
	Public WithEvents lblID As System.Windows.Forms.Label
	Public WithEvents lblPriority As System.Windows.Forms.Label
	Public WithEvents lblName As System.Windows.Forms.Label
	Public WithEvents lblDescription As System.Windows.Forms.Label
	Public WithEvents lblOwner As System.Windows.Forms.Label
	Public WithEvents lblRPSData As System.Windows.Forms.Label
	Public WithEvents lblTimeStamp As System.Windows.Forms.Label
	Public WithEvents Label10 As System.Windows.Forms.Label
#End Region 
End Class
