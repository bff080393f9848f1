Partial Friend Class frmDiag
	Inherits System.Windows.Forms.Form
#Region "Windows Form Designer generated code "
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
	Public ToolTip1 As System.Windows.Forms.ToolTip
	Private Shared m_vb6FormDefInstance As frmDiag
	Private Shared m_InitializingDefInstance As Boolean
	Private Const mcMODULE_NAME As String = "frmDiag"
	Public WithEvents chkAutoRefresh As System.Windows.Forms.CheckBox
	Public WithEvents cmdGetCurrent As System.Windows.Forms.Button
	Public WithEvents cmdSendChanges As System.Windows.Forms.Button
	Public WithEvents cmdNextIndex As System.Windows.Forms.Button
	Public WithEvents cmdPreviousIndex As System.Windows.Forms.Button
	Public WithEvents cmdGotoIndex As System.Windows.Forms.Button
	Public WithEvents cmdDone As System.Windows.Forms.Button
	Public WithEvents lblPanelVersion As System.Windows.Forms.Label
	Public WithEvents cmdDateTime As System.Windows.Forms.Button
	Public WithEvents cmdFactorydefault As System.Windows.Forms.Button
	Public WithEvents _SSTab1_TabPage0 As System.Windows.Forms.TabPage
	Public WithEvents _SSTab1_TabPage1 As System.Windows.Forms.TabPage
	Public WithEvents _SSTab1_TabPage2 As System.Windows.Forms.TabPage
	Public WithEvents _SSTab1_TabPage3 As System.Windows.Forms.TabPage
	Public WithEvents SSTab1 As System.Windows.Forms.TabControl
	Friend WithEvents _SSTab1_TabPage4 As System.Windows.Forms.TabPage
	Friend WithEvents lblchime As System.Windows.Forms.Label
	Public WithEvents vsPanelStat As AxVSFlex8U.AxVSFlexGrid
	Public WithEvents vsWireless As AxVSFlex8U.AxVSFlexGrid
	Public WithEvents vsWpe As AxVSFlex8U.AxVSFlexGrid
	Public WithEvents vsControlcentre As AxVSFlex8U.AxVSFlexGrid
	Public WithEvents vsPointsStat As AxVSFlex8U.AxVSFlexGrid
	Friend WithEvents vsOutputsStat As AxVSFlex8U.AxVSFlexGrid
	Friend WithEvents vsFlagstat2 As AxVSFlex8U.AxVSFlexGrid
	Friend WithEvents vsFlagstat1 As AxVSFlex8U.AxVSFlexGrid
	Public WithEvents vsAreaStat As AxVSFlex8U.AxVSFlexGrid
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmDiag))
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(components)
		Me.chkAutoRefresh = New System.Windows.Forms.CheckBox
		Me.cmdGetCurrent = New System.Windows.Forms.Button
		Me.cmdSendChanges = New System.Windows.Forms.Button
		Me.cmdNextIndex = New System.Windows.Forms.Button
		Me.cmdPreviousIndex = New System.Windows.Forms.Button
		Me.cmdGotoIndex = New System.Windows.Forms.Button
		Me.cmdDone = New System.Windows.Forms.Button
		Me.SSTab1 = New System.Windows.Forms.TabControl
		Me._SSTab1_TabPage0 = New System.Windows.Forms.TabPage
		Me.vsAreaStat = New AxVSFlex8U.AxVSFlexGrid
		Me.vsPanelStat = New AxVSFlex8U.AxVSFlexGrid
		Me.lblchime = New System.Windows.Forms.Label
		Me.lblPanelVersion = New System.Windows.Forms.Label
		Me.cmdDateTime = New System.Windows.Forms.Button
		Me.cmdFactorydefault = New System.Windows.Forms.Button
		Me._SSTab1_TabPage1 = New System.Windows.Forms.TabPage
		Me.vsWireless = New AxVSFlex8U.AxVSFlexGrid
		Me.vsWpe = New AxVSFlex8U.AxVSFlexGrid
		Me.vsControlcentre = New AxVSFlex8U.AxVSFlexGrid
		Me._SSTab1_TabPage2 = New System.Windows.Forms.TabPage
		Me.vsPointsStat = New AxVSFlex8U.AxVSFlexGrid
		Me._SSTab1_TabPage3 = New System.Windows.Forms.TabPage
		Me.vsOutputsStat = New AxVSFlex8U.AxVSFlexGrid
		Me._SSTab1_TabPage4 = New System.Windows.Forms.TabPage
		Me.vsFlagstat2 = New AxVSFlex8U.AxVSFlexGrid
		Me.vsFlagstat1 = New AxVSFlex8U.AxVSFlexGrid
		Me.SSTab1.SuspendLayout()
		Me._SSTab1_TabPage0.SuspendLayout()
		CType(Me.vsAreaStat, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.vsPanelStat, System.ComponentModel.ISupportInitialize).BeginInit()
		Me._SSTab1_TabPage1.SuspendLayout()
		CType(Me.vsWireless, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.vsWpe, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.vsControlcentre, System.ComponentModel.ISupportInitialize).BeginInit()
		Me._SSTab1_TabPage2.SuspendLayout()
		CType(Me.vsPointsStat, System.ComponentModel.ISupportInitialize).BeginInit()
		Me._SSTab1_TabPage3.SuspendLayout()
		CType(Me.vsOutputsStat, System.ComponentModel.ISupportInitialize).BeginInit()
		Me._SSTab1_TabPage4.SuspendLayout()
		CType(Me.vsFlagstat2, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.vsFlagstat1, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SuspendLayout()
		'
		'chkAutoRefresh
		'
		Me.chkAutoRefresh.BackColor = System.Drawing.SystemColors.Control
		Me.chkAutoRefresh.Checked = True
		Me.chkAutoRefresh.CheckState = System.Windows.Forms.CheckState.Checked
		Me.chkAutoRefresh.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkAutoRefresh.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkAutoRefresh.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkAutoRefresh.Location = New System.Drawing.Point(12, 507)
		Me.chkAutoRefresh.Name = "chkAutoRefresh"
		Me.chkAutoRefresh.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkAutoRefresh.Size = New System.Drawing.Size(158, 37)
		Me.chkAutoRefresh.TabIndex = 6
		Me.chkAutoRefresh.Text = "&Refresh continuously"
		Me.chkAutoRefresh.UseVisualStyleBackColor = False
		'
		'cmdGetCurrent
		'
		Me.cmdGetCurrent.BackColor = System.Drawing.SystemColors.Control
		Me.cmdGetCurrent.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdGetCurrent.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdGetCurrent.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdGetCurrent.Location = New System.Drawing.Point(548, 507)
		Me.cmdGetCurrent.Name = "cmdGetCurrent"
		Me.cmdGetCurrent.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdGetCurrent.Size = New System.Drawing.Size(153, 37)
		Me.cmdGetCurrent.TabIndex = 5
		Me.cmdGetCurrent.Text = "Get &Current"
		Me.cmdGetCurrent.UseVisualStyleBackColor = False
		'
		'cmdSendChanges
		'
		Me.cmdSendChanges.BackColor = System.Drawing.SystemColors.Control
		Me.cmdSendChanges.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdSendChanges.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdSendChanges.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdSendChanges.Location = New System.Drawing.Point(392, 507)
		Me.cmdSendChanges.Name = "cmdSendChanges"
		Me.cmdSendChanges.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdSendChanges.Size = New System.Drawing.Size(150, 37)
		Me.cmdSendChanges.TabIndex = 4
		Me.cmdSendChanges.Text = "&Send Changes"
		Me.cmdSendChanges.UseVisualStyleBackColor = False
		Me.cmdSendChanges.Visible = False
		'
		'cmdNextIndex
		'
		Me.cmdNextIndex.BackColor = System.Drawing.SystemColors.Control
		Me.cmdNextIndex.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdNextIndex.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdNextIndex.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdNextIndex.Location = New System.Drawing.Point(328, 507)
		Me.cmdNextIndex.Name = "cmdNextIndex"
		Me.cmdNextIndex.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdNextIndex.Size = New System.Drawing.Size(49, 37)
		Me.cmdNextIndex.TabIndex = 3
		Me.cmdNextIndex.Text = "&>>"
		Me.cmdNextIndex.UseVisualStyleBackColor = False
		'
		'cmdPreviousIndex
		'
		Me.cmdPreviousIndex.BackColor = System.Drawing.SystemColors.Control
		Me.cmdPreviousIndex.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdPreviousIndex.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdPreviousIndex.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdPreviousIndex.Location = New System.Drawing.Point(264, 507)
		Me.cmdPreviousIndex.Name = "cmdPreviousIndex"
		Me.cmdPreviousIndex.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdPreviousIndex.Size = New System.Drawing.Size(49, 37)
		Me.cmdPreviousIndex.TabIndex = 2
		Me.cmdPreviousIndex.Text = "<&<"
		Me.cmdPreviousIndex.UseVisualStyleBackColor = False
		'
		'cmdGotoIndex
		'
		Me.cmdGotoIndex.BackColor = System.Drawing.SystemColors.Control
		Me.cmdGotoIndex.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdGotoIndex.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdGotoIndex.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdGotoIndex.Location = New System.Drawing.Point(176, 507)
		Me.cmdGotoIndex.Name = "cmdGotoIndex"
		Me.cmdGotoIndex.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdGotoIndex.Size = New System.Drawing.Size(75, 37)
		Me.cmdGotoIndex.TabIndex = 1
		Me.cmdGotoIndex.Text = "&Goto"
		Me.cmdGotoIndex.UseVisualStyleBackColor = False
		'
		'cmdDone
		'
		Me.cmdDone.BackColor = System.Drawing.SystemColors.Control
		Me.cmdDone.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdDone.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdDone.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdDone.Location = New System.Drawing.Point(707, 507)
		Me.cmdDone.Name = "cmdDone"
		Me.cmdDone.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdDone.Size = New System.Drawing.Size(81, 37)
		Me.cmdDone.TabIndex = 0
		Me.cmdDone.Text = "&Done"
		Me.cmdDone.UseVisualStyleBackColor = False
		'
		'SSTab1
		'
		Me.SSTab1.Controls.Add(Me._SSTab1_TabPage0)
		Me.SSTab1.Controls.Add(Me._SSTab1_TabPage1)
		Me.SSTab1.Controls.Add(Me._SSTab1_TabPage2)
		Me.SSTab1.Controls.Add(Me._SSTab1_TabPage3)
		Me.SSTab1.Controls.Add(Me._SSTab1_TabPage4)
		Me.SSTab1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.SSTab1.ItemSize = New System.Drawing.Size(42, 18)
		Me.SSTab1.Location = New System.Drawing.Point(16, 8)
		Me.SSTab1.Name = "SSTab1"
		Me.SSTab1.SelectedIndex = 2
		Me.SSTab1.Size = New System.Drawing.Size(776, 488)
		Me.SSTab1.TabIndex = 7
		'
		'_SSTab1_TabPage0
		'
		Me._SSTab1_TabPage0.Controls.Add(Me.vsAreaStat)
		Me._SSTab1_TabPage0.Controls.Add(Me.vsPanelStat)
		Me._SSTab1_TabPage0.Controls.Add(Me.lblchime)
		Me._SSTab1_TabPage0.Controls.Add(Me.lblPanelVersion)
		Me._SSTab1_TabPage0.Controls.Add(Me.cmdDateTime)
		Me._SSTab1_TabPage0.Controls.Add(Me.cmdFactorydefault)
		Me._SSTab1_TabPage0.Location = New System.Drawing.Point(4, 22)
		Me._SSTab1_TabPage0.Name = "_SSTab1_TabPage0"
		Me._SSTab1_TabPage0.Size = New System.Drawing.Size(768, 462)
		Me._SSTab1_TabPage0.TabIndex = 0
		Me._SSTab1_TabPage0.Text = "Panel"
		Me._SSTab1_TabPage0.UseVisualStyleBackColor = True
		'
		'vsAreaStat
		'
		Me.vsAreaStat.DataSource = Nothing
		Me.vsAreaStat.Location = New System.Drawing.Point(384, 16)
		Me.vsAreaStat.Name = "vsAreaStat"
		Me.vsAreaStat.OcxState = CType(resources.GetObject("vsAreaStat.OcxState"), System.Windows.Forms.AxHost.State)
		Me.vsAreaStat.Size = New System.Drawing.Size(337, 399)
		Me.vsAreaStat.TabIndex = 17
		'
		'vsPanelStat
		'
		Me.vsPanelStat.DataSource = Nothing
		Me.vsPanelStat.Location = New System.Drawing.Point(40, 16)
		Me.vsPanelStat.Name = "vsPanelStat"
		Me.vsPanelStat.OcxState = CType(resources.GetObject("vsPanelStat.OcxState"), System.Windows.Forms.AxHost.State)
		Me.vsPanelStat.Size = New System.Drawing.Size(313, 329)
		Me.vsPanelStat.TabIndex = 10
		'
		'lblchime
		'
		Me.lblchime.AutoSize = True
		Me.lblchime.Font = New System.Drawing.Font("Arial", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblchime.Location = New System.Drawing.Point(389, 420)
		Me.lblchime.Name = "lblchime"
		Me.lblchime.Size = New System.Drawing.Size(89, 29)
		Me.lblchime.TabIndex = 18
		Me.lblchime.Text = "Label1"
		'
		'lblPanelVersion
		'
		Me.lblPanelVersion.BackColor = System.Drawing.SystemColors.Control
		Me.lblPanelVersion.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblPanelVersion.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblPanelVersion.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblPanelVersion.Location = New System.Drawing.Point(40, 392)
		Me.lblPanelVersion.Name = "lblPanelVersion"
		Me.lblPanelVersion.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblPanelVersion.Size = New System.Drawing.Size(297, 17)
		Me.lblPanelVersion.TabIndex = 12
		Me.lblPanelVersion.Text = "Panel Version: "
		'
		'cmdDateTime
		'
		Me.cmdDateTime.BackColor = System.Drawing.SystemColors.Control
		Me.cmdDateTime.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdDateTime.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdDateTime.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdDateTime.Location = New System.Drawing.Point(40, 416)
		Me.cmdDateTime.Name = "cmdDateTime"
		Me.cmdDateTime.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdDateTime.Size = New System.Drawing.Size(137, 33)
		Me.cmdDateTime.TabIndex = 8
		Me.cmdDateTime.Text = "Date/&Time..."
		Me.cmdDateTime.UseVisualStyleBackColor = False
		'
		'cmdFactorydefault
		'
		Me.cmdFactorydefault.BackColor = System.Drawing.SystemColors.Control
		Me.cmdFactorydefault.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdFactorydefault.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdFactorydefault.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdFactorydefault.Location = New System.Drawing.Point(200, 416)
		Me.cmdFactorydefault.Name = "cmdFactorydefault"
		Me.cmdFactorydefault.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdFactorydefault.Size = New System.Drawing.Size(137, 33)
		Me.cmdFactorydefault.TabIndex = 16
		Me.cmdFactorydefault.Text = "Factory Default"
		Me.cmdFactorydefault.UseVisualStyleBackColor = False
		'
		'_SSTab1_TabPage1
		'
		Me._SSTab1_TabPage1.Controls.Add(Me.vsWireless)
		Me._SSTab1_TabPage1.Controls.Add(Me.vsWpe)
		Me._SSTab1_TabPage1.Controls.Add(Me.vsControlcentre)
		Me._SSTab1_TabPage1.Location = New System.Drawing.Point(4, 22)
		Me._SSTab1_TabPage1.Name = "_SSTab1_TabPage1"
		Me._SSTab1_TabPage1.Size = New System.Drawing.Size(768, 462)
		Me._SSTab1_TabPage1.TabIndex = 1
		Me._SSTab1_TabPage1.Text = "Data Bus"
		Me._SSTab1_TabPage1.UseVisualStyleBackColor = True
		'
		'vsWireless
		'
		Me.vsWireless.DataSource = Nothing
		Me.vsWireless.Location = New System.Drawing.Point(448, 232)
		Me.vsWireless.Name = "vsWireless"
		Me.vsWireless.OcxState = CType(resources.GetObject("vsWireless.OcxState"), System.Windows.Forms.AxHost.State)
		Me.vsWireless.Size = New System.Drawing.Size(217, 161)
		Me.vsWireless.TabIndex = 15
		'
		'vsWpe
		'
		Me.vsWpe.DataSource = Nothing
		Me.vsWpe.Location = New System.Drawing.Point(24, 232)
		Me.vsWpe.Name = "vsWpe"
		Me.vsWpe.OcxState = CType(resources.GetObject("vsWpe.OcxState"), System.Windows.Forms.AxHost.State)
		Me.vsWpe.Size = New System.Drawing.Size(393, 137)
		Me.vsWpe.TabIndex = 14
		'
		'vsControlcentre
		'
		Me.vsControlcentre.DataSource = Nothing
		Me.vsControlcentre.Location = New System.Drawing.Point(24, 72)
		Me.vsControlcentre.Name = "vsControlcentre"
		Me.vsControlcentre.OcxState = CType(resources.GetObject("vsControlcentre.OcxState"), System.Windows.Forms.AxHost.State)
		Me.vsControlcentre.Size = New System.Drawing.Size(585, 121)
		Me.vsControlcentre.TabIndex = 13
		'
		'_SSTab1_TabPage2
		'
		Me._SSTab1_TabPage2.Controls.Add(Me.vsPointsStat)
		Me._SSTab1_TabPage2.Location = New System.Drawing.Point(4, 22)
		Me._SSTab1_TabPage2.Name = "_SSTab1_TabPage2"
		Me._SSTab1_TabPage2.Size = New System.Drawing.Size(768, 462)
		Me._SSTab1_TabPage2.TabIndex = 2
		Me._SSTab1_TabPage2.Text = "Points"
		Me._SSTab1_TabPage2.UseVisualStyleBackColor = True
		'
		'vsPointsStat
		'
		Me.vsPointsStat.DataSource = Nothing
		Me.vsPointsStat.Location = New System.Drawing.Point(24, 56)
		Me.vsPointsStat.Name = "vsPointsStat"
		Me.vsPointsStat.OcxState = CType(resources.GetObject("vsPointsStat.OcxState"), System.Windows.Forms.AxHost.State)
		Me.vsPointsStat.Size = New System.Drawing.Size(705, 301)
		Me.vsPointsStat.TabIndex = 11
		'
		'_SSTab1_TabPage3
		'
		Me._SSTab1_TabPage3.Controls.Add(Me.vsOutputsStat)
		Me._SSTab1_TabPage3.Location = New System.Drawing.Point(4, 22)
		Me._SSTab1_TabPage3.Name = "_SSTab1_TabPage3"
		Me._SSTab1_TabPage3.Size = New System.Drawing.Size(768, 462)
		Me._SSTab1_TabPage3.TabIndex = 3
		Me._SSTab1_TabPage3.Text = "Outputs"
		Me._SSTab1_TabPage3.UseVisualStyleBackColor = True
		'
		'vsOutputsStat
		'
		Me.vsOutputsStat.AllowDrop = True
		Me.vsOutputsStat.DataSource = Nothing
		Me.vsOutputsStat.Location = New System.Drawing.Point(26, 104)
		Me.vsOutputsStat.Name = "vsOutputsStat"
		Me.vsOutputsStat.OcxState = CType(resources.GetObject("vsOutputsStat.OcxState"), System.Windows.Forms.AxHost.State)
		Me.vsOutputsStat.Size = New System.Drawing.Size(699, 293)
		Me.vsOutputsStat.TabIndex = 9
		'
		'_SSTab1_TabPage4
		'
		Me._SSTab1_TabPage4.Controls.Add(Me.vsFlagstat2)
		Me._SSTab1_TabPage4.Controls.Add(Me.vsFlagstat1)
		Me._SSTab1_TabPage4.Location = New System.Drawing.Point(4, 22)
		Me._SSTab1_TabPage4.Name = "_SSTab1_TabPage4"
		Me._SSTab1_TabPage4.Size = New System.Drawing.Size(768, 462)
		Me._SSTab1_TabPage4.TabIndex = 4
		Me._SSTab1_TabPage4.Text = "Internal flags"
		Me._SSTab1_TabPage4.UseVisualStyleBackColor = True
		'
		'vsFlagstat2
		'
		Me.vsFlagstat2.DataSource = Nothing
		Me.vsFlagstat2.Location = New System.Drawing.Point(429, 27)
		Me.vsFlagstat2.Name = "vsFlagstat2"
		Me.vsFlagstat2.OcxState = CType(resources.GetObject("vsFlagstat2.OcxState"), System.Windows.Forms.AxHost.State)
		Me.vsFlagstat2.Size = New System.Drawing.Size(241, 405)
		Me.vsFlagstat2.TabIndex = 1
		'
		'vsFlagstat1
		'
		Me.vsFlagstat1.DataSource = Nothing
		Me.vsFlagstat1.Location = New System.Drawing.Point(95, 27)
		Me.vsFlagstat1.Name = "vsFlagstat1"
		Me.vsFlagstat1.OcxState = CType(resources.GetObject("vsFlagstat1.OcxState"), System.Windows.Forms.AxHost.State)
		Me.vsFlagstat1.Size = New System.Drawing.Size(249, 405)
		Me.vsFlagstat1.TabIndex = 0
		'
		'frmDiag
		'
		Me.AcceptButton = Me.cmdDone
		Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
		Me.BackColor = System.Drawing.SystemColors.Control
		Me.ClientSize = New System.Drawing.Size(794, 551)
		Me.ControlBox = False
		Me.Controls.Add(Me.chkAutoRefresh)
		Me.Controls.Add(Me.cmdGetCurrent)
		Me.Controls.Add(Me.cmdSendChanges)
		Me.Controls.Add(Me.cmdNextIndex)
		Me.Controls.Add(Me.cmdPreviousIndex)
		Me.Controls.Add(Me.cmdGotoIndex)
		Me.Controls.Add(Me.cmdDone)
		Me.Controls.Add(Me.SSTab1)
		Me.Cursor = System.Windows.Forms.Cursors.Default
		Me.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
		Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
		Me.Location = New System.Drawing.Point(86, 136)
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = mcMODULE_NAME
		Me.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ShowInTaskbar = False
		Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
		Me.Text = "Diagnostics"
		Me.SSTab1.ResumeLayout(False)
		Me._SSTab1_TabPage0.ResumeLayout(False)
		Me._SSTab1_TabPage0.PerformLayout()
		CType(Me.vsAreaStat, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.vsPanelStat, System.ComponentModel.ISupportInitialize).EndInit()
		Me._SSTab1_TabPage1.ResumeLayout(False)
		CType(Me.vsWireless, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.vsWpe, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.vsControlcentre, System.ComponentModel.ISupportInitialize).EndInit()
		Me._SSTab1_TabPage2.ResumeLayout(False)
		CType(Me.vsPointsStat, System.ComponentModel.ISupportInitialize).EndInit()
		Me._SSTab1_TabPage3.ResumeLayout(False)
		CType(Me.vsOutputsStat, System.ComponentModel.ISupportInitialize).EndInit()
		Me._SSTab1_TabPage4.ResumeLayout(False)
		CType(Me.vsFlagstat2, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.vsFlagstat1, System.ComponentModel.ISupportInitialize).EndInit()
		Me.ResumeLayout(False)

	End Sub
	Public Shared Property DefInstance() As frmDiag
		Get
			If m_vb6FormDefInstance Is Nothing OrElse m_vb6FormDefInstance.IsDisposed Then
				m_InitializingDefInstance = True
				m_vb6FormDefInstance = New frmDiag
				m_InitializingDefInstance = False
			End If
			DefInstance = m_vb6FormDefInstance
		End Get
		Set(ByVal Value As frmDiag)
			m_vb6FormDefInstance = Value
		End Set
	End Property
#End Region
End Class
