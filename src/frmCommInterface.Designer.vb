Partial Class frmCommInterface
    Inherits System.Windows.Forms.Form
#Region "Windows Form Designer generated code "
	Friend WithEvents tmrDelay As System.Windows.Forms.Timer
	Public WithEvents lblRetryCount As System.Windows.Forms.Label
	Private components As System.ComponentModel.IContainer
	Public ToolTip1 As System.Windows.Forms.ToolTip
	Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		FormsCollection.FormsList.Remove(Me)
		m_vb6FormDefInstance = Nothing
		If Disposing Then
			If Not components Is Nothing Then
                components.Dispose()
			End If
		End If
		MyBase.Dispose(Disposing)
	End Sub
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    Public WithEvents txtPassCode As System.Windows.Forms.TextBox
    Public WithEvents cmdModemdial As System.Windows.Forms.Button
    Public WithEvents cmdTestPanel As System.Windows.Forms.Button
    Public WithEvents cmdTestNetwork As System.Windows.Forms.Button
    Public WithEvents txtRemotePort As System.Windows.Forms.TextBox
    Public WithEvents cmbBaudRate As System.Windows.Forms.ComboBox
    Public WithEvents cmbConnect As System.Windows.Forms.ComboBox
    Public WithEvents txtInitString As System.Windows.Forms.TextBox
    Public WithEvents txtRemoteHost As System.Windows.Forms.TextBox
    Public WithEvents cmdAnswer As System.Windows.Forms.Button
    Public WithEvents cmdCancel As System.Windows.Forms.Button
    Public WithEvents cmdConnect As System.Windows.Forms.Button
    Public WithEvents txtDataPhone As System.Windows.Forms.TextBox
    Public WithEvents txtComPort As System.Windows.Forms.TextBox
    Public WithEvents txtVoicePhone As System.Windows.Forms.TextBox
    Public WithEvents txtPad As System.Windows.Forms.TextBox
    Public WithEvents lblPassCode As System.Windows.Forms.Label
    Public WithEvents lblRemotePort As System.Windows.Forms.Label
    Public WithEvents lblComPort As System.Windows.Forms.Label
    Public WithEvents lblBaudRate As System.Windows.Forms.Label
    Public WithEvents lblConnect As System.Windows.Forms.Label
    Public WithEvents lblNetRing As System.Windows.Forms.Label
    Public WithEvents lblInitString As System.Windows.Forms.Label
    Public WithEvents lblRemoteHost As System.Windows.Forms.Label
    Public WithEvents lblStatus As System.Windows.Forms.Label
    Public WithEvents lblPanelPhone As System.Windows.Forms.Label
    Public WithEvents lblVoicePhone As System.Windows.Forms.Label
    Public WithEvents tmrNetAnswer As System.Windows.Forms.Timer

    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmCommInterface))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.txtPassCode = New System.Windows.Forms.TextBox()
        Me.cmdModemdial = New System.Windows.Forms.Button()
        Me.cmdTestPanel = New System.Windows.Forms.Button()
        Me.cmdTestNetwork = New System.Windows.Forms.Button()
        Me.txtRemotePort = New System.Windows.Forms.TextBox()
        Me.cmbBaudRate = New System.Windows.Forms.ComboBox()
        Me.cmbConnect = New System.Windows.Forms.ComboBox()
        Me.txtInitString = New System.Windows.Forms.TextBox()
        Me.txtRemoteHost = New System.Windows.Forms.TextBox()
        Me.cmdAnswer = New System.Windows.Forms.Button()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.cmdConnect = New System.Windows.Forms.Button()
        Me.txtDataPhone = New System.Windows.Forms.TextBox()
        Me.txtComPort = New System.Windows.Forms.TextBox()
        Me.txtVoicePhone = New System.Windows.Forms.TextBox()
        Me.txtPad = New System.Windows.Forms.TextBox()
        Me.lblPassCode = New System.Windows.Forms.Label()
        Me.lblRemotePort = New System.Windows.Forms.Label()
        Me.lblComPort = New System.Windows.Forms.Label()
        Me.lblBaudRate = New System.Windows.Forms.Label()
        Me.lblConnect = New System.Windows.Forms.Label()
        Me.lblNetRing = New System.Windows.Forms.Label()
        Me.lblInitString = New System.Windows.Forms.Label()
        Me.lblRemoteHost = New System.Windows.Forms.Label()
        Me.lblStatus = New System.Windows.Forms.Label()
        Me.lblPanelPhone = New System.Windows.Forms.Label()
        Me.lblVoicePhone = New System.Windows.Forms.Label()
        Me.tmrNetAnswer = New System.Windows.Forms.Timer(Me.components)
        Me.tmrDelay = New System.Windows.Forms.Timer(Me.components)
        Me.lblRetryCount = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'txtPassCode
        '
        Me.txtPassCode.AcceptsReturn = True
        Me.txtPassCode.BackColor = System.Drawing.SystemColors.Window
        Me.txtPassCode.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtPassCode.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPassCode.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtPassCode.Location = New System.Drawing.Point(138, 39)
        Me.txtPassCode.MaxLength = 6
        Me.txtPassCode.Name = "txtPassCode"
        Me.txtPassCode.PasswordChar = "*"c
        Me.txtPassCode.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtPassCode.Size = New System.Drawing.Size(100, 20)
        Me.txtPassCode.TabIndex = 3
        '
        'cmdModemdial
        '
        Me.cmdModemdial.BackColor = System.Drawing.SystemColors.Control
        Me.cmdModemdial.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdModemdial.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdModemdial.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdModemdial.Location = New System.Drawing.Point(299, 259)
        Me.cmdModemdial.Name = "cmdModemdial"
        Me.cmdModemdial.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdModemdial.Size = New System.Drawing.Size(87, 25)
        Me.cmdModemdial.TabIndex = 19
        Me.cmdModemdial.Text = "Modem"
        Me.cmdModemdial.UseVisualStyleBackColor = False
        '
        'cmdTestPanel
        '
        Me.cmdTestPanel.BackColor = System.Drawing.SystemColors.Control
        Me.cmdTestPanel.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdTestPanel.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdTestPanel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdTestPanel.Location = New System.Drawing.Point(244, 71)
        Me.cmdTestPanel.Name = "cmdTestPanel"
        Me.cmdTestPanel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdTestPanel.Size = New System.Drawing.Size(142, 25)
        Me.cmdTestPanel.TabIndex = 22
        Me.cmdTestPanel.Text = "&Panel Test"
        Me.cmdTestPanel.UseVisualStyleBackColor = False
        '
        'cmdTestNetwork
        '
        Me.cmdTestNetwork.BackColor = System.Drawing.SystemColors.Control
        Me.cmdTestNetwork.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdTestNetwork.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdTestNetwork.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdTestNetwork.Location = New System.Drawing.Point(244, 39)
        Me.cmdTestNetwork.Name = "cmdTestNetwork"
        Me.cmdTestNetwork.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdTestNetwork.Size = New System.Drawing.Size(142, 25)
        Me.cmdTestNetwork.TabIndex = 21
        Me.cmdTestNetwork.Text = "&Network Test"
        Me.cmdTestNetwork.UseVisualStyleBackColor = False
        Me.cmdTestNetwork.Visible = False
        '
        'txtRemotePort
        '
        Me.txtRemotePort.AcceptsReturn = True
        Me.txtRemotePort.BackColor = System.Drawing.SystemColors.Window
        Me.txtRemotePort.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtRemotePort.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtRemotePort.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtRemotePort.Location = New System.Drawing.Point(138, 104)
        Me.txtRemotePort.MaxLength = 5
        Me.txtRemotePort.Name = "txtRemotePort"
        Me.txtRemotePort.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtRemotePort.Size = New System.Drawing.Size(40, 20)
        Me.txtRemotePort.TabIndex = 9
        Me.txtRemotePort.Visible = False
        '
        'cmbBaudRate
        '
        Me.cmbBaudRate.BackColor = System.Drawing.SystemColors.Window
        Me.cmbBaudRate.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmbBaudRate.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbBaudRate.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbBaudRate.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cmbBaudRate.Items.AddRange(New Object() {"2400", "300", "4800", "9600", "14400"})
        Me.cmbBaudRate.Location = New System.Drawing.Point(324, 102)
        Me.cmbBaudRate.Name = "cmbBaudRate"
        Me.cmbBaudRate.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmbBaudRate.Size = New System.Drawing.Size(62, 22)
        Me.cmbBaudRate.TabIndex = 11
        Me.cmbBaudRate.Visible = False
        '
        'cmbConnect
        '
        Me.cmbConnect.BackColor = System.Drawing.SystemColors.Window
        Me.cmbConnect.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmbConnect.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbConnect.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbConnect.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cmbConnect.Location = New System.Drawing.Point(138, 8)
        Me.cmbConnect.Name = "cmbConnect"
        Me.cmbConnect.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmbConnect.Size = New System.Drawing.Size(248, 22)
        Me.cmbConnect.TabIndex = 1
        '
        'txtInitString
        '
        Me.txtInitString.AcceptsReturn = True
        Me.txtInitString.BackColor = System.Drawing.SystemColors.Window
        Me.txtInitString.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtInitString.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtInitString.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtInitString.Location = New System.Drawing.Point(138, 135)
        Me.txtInitString.MaxLength = 0
        Me.txtInitString.Name = "txtInitString"
        Me.txtInitString.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtInitString.Size = New System.Drawing.Size(248, 20)
        Me.txtInitString.TabIndex = 13
        Me.txtInitString.Visible = False
        '
        'txtRemoteHost
        '
        Me.txtRemoteHost.AcceptsReturn = True
        Me.txtRemoteHost.BackColor = System.Drawing.SystemColors.Window
        Me.txtRemoteHost.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtRemoteHost.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtRemoteHost.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtRemoteHost.Location = New System.Drawing.Point(138, 73)
        Me.txtRemoteHost.MaxLength = 0
        Me.txtRemoteHost.Name = "txtRemoteHost"
        Me.txtRemoteHost.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtRemoteHost.Size = New System.Drawing.Size(100, 20)
        Me.txtRemoteHost.TabIndex = 5
        Me.txtRemoteHost.Visible = False
        '
        'cmdAnswer
        '
        Me.cmdAnswer.BackColor = System.Drawing.SystemColors.Control
        Me.cmdAnswer.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdAnswer.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdAnswer.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdAnswer.Location = New System.Drawing.Point(299, 235)
        Me.cmdAnswer.Name = "cmdAnswer"
        Me.cmdAnswer.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdAnswer.Size = New System.Drawing.Size(87, 25)
        Me.cmdAnswer.TabIndex = 18
        Me.cmdAnswer.Text = "Answer P&hone"
        Me.cmdAnswer.UseVisualStyleBackColor = False
        Me.cmdAnswer.Visible = False
        '
        'cmdCancel
        '
        Me.cmdCancel.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCancel.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCancel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCancel.Location = New System.Drawing.Point(299, 205)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdCancel.Size = New System.Drawing.Size(87, 25)
        Me.cmdCancel.TabIndex = 17
        Me.cmdCancel.Text = "&Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = False
        '
        'cmdConnect
        '
        Me.cmdConnect.BackColor = System.Drawing.SystemColors.Control
        Me.cmdConnect.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdConnect.Enabled = False
        Me.cmdConnect.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdConnect.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdConnect.Location = New System.Drawing.Point(299, 168)
        Me.cmdConnect.Name = "cmdConnect"
        Me.cmdConnect.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdConnect.Size = New System.Drawing.Size(87, 25)
        Me.cmdConnect.TabIndex = 16
        Me.cmdConnect.Text = "C&onnect"
        Me.cmdConnect.UseVisualStyleBackColor = False
        '
        'txtDataPhone
        '
        Me.txtDataPhone.AcceptsReturn = True
        Me.txtDataPhone.BackColor = System.Drawing.SystemColors.Window
        Me.txtDataPhone.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtDataPhone.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDataPhone.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtDataPhone.Location = New System.Drawing.Point(138, 73)
        Me.txtDataPhone.MaxLength = 0
        Me.txtDataPhone.Name = "txtDataPhone"
        Me.txtDataPhone.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtDataPhone.Size = New System.Drawing.Size(100, 20)
        Me.txtDataPhone.TabIndex = 5
        Me.txtDataPhone.Visible = False
        '
        'txtComPort
        '
        Me.txtComPort.AcceptsReturn = True
        Me.txtComPort.BackColor = System.Drawing.SystemColors.Window
        Me.txtComPort.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtComPort.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtComPort.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtComPort.Location = New System.Drawing.Point(138, 104)
        Me.txtComPort.MaxLength = 2
        Me.txtComPort.Name = "txtComPort"
        Me.txtComPort.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtComPort.Size = New System.Drawing.Size(40, 20)
        Me.txtComPort.TabIndex = 11
        Me.txtComPort.Visible = False
        '
        'txtVoicePhone
        '
        Me.txtVoicePhone.AcceptsReturn = True
        Me.txtVoicePhone.BackColor = System.Drawing.SystemColors.Window
        Me.txtVoicePhone.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtVoicePhone.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtVoicePhone.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtVoicePhone.Location = New System.Drawing.Point(138, 74)
        Me.txtVoicePhone.MaxLength = 0
        Me.txtVoicePhone.Name = "txtVoicePhone"
        Me.txtVoicePhone.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtVoicePhone.Size = New System.Drawing.Size(100, 20)
        Me.txtVoicePhone.TabIndex = 7
        Me.txtVoicePhone.Visible = False
        '
        'txtPad
        '
        Me.txtPad.AcceptsReturn = True
        Me.txtPad.BackColor = System.Drawing.SystemColors.Menu
        Me.txtPad.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtPad.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPad.ForeColor = System.Drawing.Color.Blue
        Me.txtPad.Location = New System.Drawing.Point(8, 181)
        Me.txtPad.MaxLength = 0
        Me.txtPad.Multiline = True
        Me.txtPad.Name = "txtPad"
        Me.txtPad.ReadOnly = True
        Me.txtPad.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtPad.Size = New System.Drawing.Size(285, 81)
        Me.txtPad.TabIndex = 15
        Me.txtPad.TabStop = False
        '
        'lblPassCode
        '
        Me.lblPassCode.BackColor = System.Drawing.SystemColors.Control
        Me.lblPassCode.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblPassCode.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPassCode.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblPassCode.Location = New System.Drawing.Point(5, 42)
        Me.lblPassCode.Name = "lblPassCode"
        Me.lblPassCode.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblPassCode.Size = New System.Drawing.Size(127, 33)
        Me.lblPassCode.TabIndex = 2
        Me.lblPassCode.Text = "Codice di accesso &RPS"
        '
        'lblRemotePort
        '
        Me.lblRemotePort.BackColor = System.Drawing.SystemColors.Control
        Me.lblRemotePort.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblRemotePort.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblRemotePort.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblRemotePort.Location = New System.Drawing.Point(5, 105)
        Me.lblRemotePort.Name = "lblRemotePort"
        Me.lblRemotePort.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblRemotePort.Size = New System.Drawing.Size(127, 35)
        Me.lblRemotePort.TabIndex = 7
        Me.lblRemotePort.Text = "Pane&l Port Number:"
        Me.lblRemotePort.Visible = False
        '
        'lblComPort
        '
        Me.lblComPort.BackColor = System.Drawing.SystemColors.Control
        Me.lblComPort.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblComPort.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblComPort.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblComPort.Location = New System.Drawing.Point(5, 105)
        Me.lblComPort.Name = "lblComPort"
        Me.lblComPort.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblComPort.Size = New System.Drawing.Size(127, 32)
        Me.lblComPort.TabIndex = 7
        Me.lblComPort.Text = "Co&m Port:"
        Me.lblComPort.Visible = False
        '
        'lblBaudRate
        '
        Me.lblBaudRate.BackColor = System.Drawing.SystemColors.Control
        Me.lblBaudRate.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblBaudRate.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblBaudRate.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblBaudRate.Location = New System.Drawing.Point(209, 102)
        Me.lblBaudRate.Name = "lblBaudRate"
        Me.lblBaudRate.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblBaudRate.Size = New System.Drawing.Size(109, 19)
        Me.lblBaudRate.TabIndex = 10
        Me.lblBaudRate.Text = "&Baud Rate:"
        Me.lblBaudRate.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.lblBaudRate.Visible = False
        '
        'lblConnect
        '
        Me.lblConnect.BackColor = System.Drawing.SystemColors.Control
        Me.lblConnect.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblConnect.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblConnect.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblConnect.Location = New System.Drawing.Point(5, 8)
        Me.lblConnect.Name = "lblConnect"
        Me.lblConnect.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblConnect.Size = New System.Drawing.Size(127, 19)
        Me.lblConnect.TabIndex = 0
        Me.lblConnect.Text = "Connect &Via:"
        '
        'lblNetRing
        '
        Me.lblNetRing.BackColor = System.Drawing.SystemColors.Control
        Me.lblNetRing.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblNetRing.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNetRing.ForeColor = System.Drawing.Color.Red
        Me.lblNetRing.Location = New System.Drawing.Point(15, 265)
        Me.lblNetRing.Name = "lblNetRing"
        Me.lblNetRing.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblNetRing.Size = New System.Drawing.Size(121, 17)
        Me.lblNetRing.TabIndex = 20
        Me.lblNetRing.Text = "Incoming Net-Ring"
        Me.lblNetRing.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.lblNetRing.UseMnemonic = False
        Me.lblNetRing.Visible = False
        '
        'lblInitString
        '
        Me.lblInitString.BackColor = System.Drawing.SystemColors.Control
        Me.lblInitString.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblInitString.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblInitString.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblInitString.Location = New System.Drawing.Point(5, 138)
        Me.lblInitString.Name = "lblInitString"
        Me.lblInitString.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblInitString.Size = New System.Drawing.Size(127, 19)
        Me.lblInitString.TabIndex = 12
        Me.lblInitString.Text = "Ini&t String:"
        Me.lblInitString.Visible = False
        '
        'lblRemoteHost
        '
        Me.lblRemoteHost.BackColor = System.Drawing.SystemColors.Control
        Me.lblRemoteHost.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblRemoteHost.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblRemoteHost.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblRemoteHost.Location = New System.Drawing.Point(5, 74)
        Me.lblRemoteHost.Name = "lblRemoteHost"
        Me.lblRemoteHost.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblRemoteHost.Size = New System.Drawing.Size(127, 29)
        Me.lblRemoteHost.TabIndex = 4
        Me.lblRemoteHost.Text = "Panel &IP Address:"
        Me.lblRemoteHost.Visible = False
        '
        'lblStatus
        '
        Me.lblStatus.BackColor = System.Drawing.SystemColors.Control
        Me.lblStatus.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblStatus.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblStatus.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblStatus.Location = New System.Drawing.Point(5, 161)
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblStatus.Size = New System.Drawing.Size(80, 17)
        Me.lblStatus.TabIndex = 14
        Me.lblStatus.Text = "Status"
        '
        'lblPanelPhone
        '
        Me.lblPanelPhone.BackColor = System.Drawing.SystemColors.Control
        Me.lblPanelPhone.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblPanelPhone.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPanelPhone.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblPanelPhone.Location = New System.Drawing.Point(5, 74)
        Me.lblPanelPhone.Name = "lblPanelPhone"
        Me.lblPanelPhone.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblPanelPhone.Size = New System.Drawing.Size(127, 19)
        Me.lblPanelPhone.TabIndex = 4
        Me.lblPanelPhone.Text = "Pan&el Phone:"
        Me.lblPanelPhone.Visible = False
        '
        'lblVoicePhone
        '
        Me.lblVoicePhone.BackColor = System.Drawing.SystemColors.Control
        Me.lblVoicePhone.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblVoicePhone.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblVoicePhone.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblVoicePhone.Location = New System.Drawing.Point(5, 74)
        Me.lblVoicePhone.Name = "lblVoicePhone"
        Me.lblVoicePhone.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblVoicePhone.Size = New System.Drawing.Size(127, 19)
        Me.lblVoicePhone.TabIndex = 6
        Me.lblVoicePhone.Text = "Vo&ice Phone:"
        Me.lblVoicePhone.Visible = False
        '
        'tmrNetAnswer
        '
        Me.tmrNetAnswer.Interval = 20000
        '
        'tmrDelay
        '
        Me.tmrDelay.Interval = 1000
        '
        'lblRetryCount
        '
        Me.lblRetryCount.BackColor = System.Drawing.SystemColors.Control
        Me.lblRetryCount.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblRetryCount.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblRetryCount.ForeColor = System.Drawing.Color.FromArgb(192, 0, 0)
        Me.lblRetryCount.Location = New System.Drawing.Point(11, 265)
        Me.lblRetryCount.Name = "lblRetryCount"
        Me.lblRetryCount.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblRetryCount.Size = New System.Drawing.Size(282, 19)
        Me.lblRetryCount.TabIndex = 23
        Me.lblRetryCount.Text = "Line is busy"
        Me.lblRetryCount.UseMnemonic = False
        Me.lblRetryCount.Visible = False
        '
        'frmCommInterface
        '
        Me.AcceptButton = Me.cmdConnect
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(391, 290)
        Me.ControlBox = False
        Me.Controls.Add(Me.lblRetryCount)
        Me.Controls.Add(Me.txtPassCode)
        Me.Controls.Add(Me.txtRemotePort)
        Me.Controls.Add(Me.txtInitString)
        Me.Controls.Add(Me.txtRemoteHost)
        Me.Controls.Add(Me.txtDataPhone)
        Me.Controls.Add(Me.txtComPort)
        Me.Controls.Add(Me.txtVoicePhone)
        Me.Controls.Add(Me.txtPad)
        Me.Controls.Add(Me.lblPassCode)
        Me.Controls.Add(Me.cmdModemdial)
        Me.Controls.Add(Me.cmdTestPanel)
        Me.Controls.Add(Me.cmdTestNetwork)
        Me.Controls.Add(Me.cmbBaudRate)
        Me.Controls.Add(Me.cmbConnect)
        Me.Controls.Add(Me.cmdAnswer)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdConnect)
        Me.Controls.Add(Me.lblRemotePort)
        Me.Controls.Add(Me.lblComPort)
        Me.Controls.Add(Me.lblBaudRate)
        Me.Controls.Add(Me.lblConnect)
        Me.Controls.Add(Me.lblNetRing)
        Me.Controls.Add(Me.lblInitString)
        Me.Controls.Add(Me.lblRemoteHost)
        Me.Controls.Add(Me.lblStatus)
        Me.Controls.Add(Me.lblPanelPhone)
        Me.Controls.Add(Me.lblVoicePhone)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(322, 167)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmCommInterface"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Panel Communication"
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub
    'End of the Windows Form Designer generated code 
#End Region
End Class
