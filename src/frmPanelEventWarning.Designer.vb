<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPanelEventWarning
#Region "Windows Form Designer generated code "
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
	Public WithEvents _chkNewEventLevel_1 As System.Windows.Forms.CheckBox
	Public WithEvents _chkNewEventLevel_2 As System.Windows.Forms.CheckBox
	Public WithEvents _chkNewEventLevel_3 As System.Windows.Forms.CheckBox
	Public WithEvents _chkNewEventLevel_4 As System.Windows.Forms.CheckBox
	Public WithEvents _chkNewEventLevel_5 As System.Windows.Forms.CheckBox
	Public WithEvents _chkNewEventLevel_6 As System.Windows.Forms.CheckBox
	Public WithEvents _chkNewEventLevel_7 As System.Windows.Forms.CheckBox
    Public WithEvents _chkNewEventLevel_0 As System.Windows.Forms.CheckBox
    Public WithEvents fraNewEvents As System.Windows.Forms.GroupBox
    Public WithEvents fraLevels As System.Windows.Forms.GroupBox
    Public WithEvents cmdContinue As System.Windows.Forms.Button
    Public WithEvents cmdHangUp As System.Windows.Forms.Button
    Public WithEvents cmdIgnore As System.Windows.Forms.Button
    Public WithEvents pbCountDown As AxComctlLib.AxProgressBar
    Public WithEvents lblContinue As System.Windows.Forms.Label
    Public WithEvents lblMessage As System.Windows.Forms.Label
    Public WithEvents lblMaxSec As System.Windows.Forms.Label
    Public WithEvents lblMinSec As System.Windows.Forms.Label
    Public WithEvents lblIgnore As System.Windows.Forms.Label
    Public WithEvents lblHangUp As System.Windows.Forms.Label
    Public WithEvents fraChoices As System.Windows.Forms.GroupBox
    Public WithEvents tmrCountDown As System.Windows.Forms.Timer
    Public WithEvents chkNewEventLevel As Microsoft.VisualBasic.Compatibility.VB6.CheckBoxArray
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPanelEventWarning))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.fraLevels = New System.Windows.Forms.GroupBox()
        Me.fraNewEvents = New System.Windows.Forms.GroupBox()
        Me._chkNewEventLevel_1 = New System.Windows.Forms.CheckBox()
        Me._chkNewEventLevel_2 = New System.Windows.Forms.CheckBox()
        Me._chkNewEventLevel_3 = New System.Windows.Forms.CheckBox()
        Me._chkNewEventLevel_4 = New System.Windows.Forms.CheckBox()
        Me._chkNewEventLevel_5 = New System.Windows.Forms.CheckBox()
        Me._chkNewEventLevel_6 = New System.Windows.Forms.CheckBox()
        Me._chkNewEventLevel_7 = New System.Windows.Forms.CheckBox()
        Me._chkNewEventLevel_0 = New System.Windows.Forms.CheckBox()
        Me.fraChoices = New System.Windows.Forms.GroupBox()
        Me.cmdContinue = New System.Windows.Forms.Button()
        Me.cmdHangUp = New System.Windows.Forms.Button()
        Me.cmdIgnore = New System.Windows.Forms.Button()
        Me.pbCountDown = New AxComctlLib.AxProgressBar()
        Me.lblContinue = New System.Windows.Forms.Label()
        Me.lblMessage = New System.Windows.Forms.Label()
        Me.lblMaxSec = New System.Windows.Forms.Label()
        Me.lblMinSec = New System.Windows.Forms.Label()
        Me.lblIgnore = New System.Windows.Forms.Label()
        Me.lblHangUp = New System.Windows.Forms.Label()
        Me.tmrCountDown = New System.Windows.Forms.Timer(Me.components)
        Me.chkNewEventLevel = New Microsoft.VisualBasic.Compatibility.VB6.CheckBoxArray(Me.components)
        Me.fraLevels.SuspendLayout()
        Me.fraNewEvents.SuspendLayout()
        Me.fraChoices.SuspendLayout()
        CType(Me.pbCountDown, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkNewEventLevel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'fraLevels
        '
        Me.fraLevels.BackColor = System.Drawing.SystemColors.Control
        Me.fraLevels.Controls.Add(Me.fraNewEvents)
        Me.fraLevels.Enabled = False
        Me.fraLevels.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraLevels.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraLevels.Location = New System.Drawing.Point(288, 0)
        Me.fraLevels.Name = "fraLevels"
        Me.fraLevels.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fraLevels.Size = New System.Drawing.Size(81, 287)
        Me.fraLevels.TabIndex = 9
        Me.fraLevels.TabStop = False
        '
        'fraNewEvents
        '
        Me.fraNewEvents.BackColor = System.Drawing.SystemColors.Control
        Me.fraNewEvents.Controls.Add(Me._chkNewEventLevel_1)
        Me.fraNewEvents.Controls.Add(Me._chkNewEventLevel_2)
        Me.fraNewEvents.Controls.Add(Me._chkNewEventLevel_3)
        Me.fraNewEvents.Controls.Add(Me._chkNewEventLevel_4)
        Me.fraNewEvents.Controls.Add(Me._chkNewEventLevel_5)
        Me.fraNewEvents.Controls.Add(Me._chkNewEventLevel_6)
        Me.fraNewEvents.Controls.Add(Me._chkNewEventLevel_7)
        Me.fraNewEvents.Controls.Add(Me._chkNewEventLevel_0)
        Me.fraNewEvents.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraNewEvents.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraNewEvents.Location = New System.Drawing.Point(0, 0)
        Me.fraNewEvents.Name = "fraNewEvents"
        Me.fraNewEvents.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fraNewEvents.Size = New System.Drawing.Size(113, 287)
        Me.fraNewEvents.TabIndex = 10
        Me.fraNewEvents.TabStop = False
        Me.fraNewEvents.Text = "New events"
        '
        '_chkNewEventLevel_1
        '
        Me._chkNewEventLevel_1.BackColor = System.Drawing.SystemColors.Control
        Me._chkNewEventLevel_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._chkNewEventLevel_1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._chkNewEventLevel_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkNewEventLevel.SetIndex(Me._chkNewEventLevel_1, CType(1, Short))
        Me._chkNewEventLevel_1.Location = New System.Drawing.Point(8, 56)
        Me._chkNewEventLevel_1.Name = "_chkNewEventLevel_1"
        Me._chkNewEventLevel_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._chkNewEventLevel_1.Size = New System.Drawing.Size(81, 17)
        Me._chkNewEventLevel_1.TabIndex = 18
        Me._chkNewEventLevel_1.Text = "Level 2"
        Me._chkNewEventLevel_1.UseVisualStyleBackColor = False
        '
        '_chkNewEventLevel_2
        '
        Me._chkNewEventLevel_2.BackColor = System.Drawing.SystemColors.Control
        Me._chkNewEventLevel_2.Cursor = System.Windows.Forms.Cursors.Default
        Me._chkNewEventLevel_2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._chkNewEventLevel_2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkNewEventLevel.SetIndex(Me._chkNewEventLevel_2, CType(2, Short))
        Me._chkNewEventLevel_2.Location = New System.Drawing.Point(9, 88)
        Me._chkNewEventLevel_2.Name = "_chkNewEventLevel_2"
        Me._chkNewEventLevel_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._chkNewEventLevel_2.Size = New System.Drawing.Size(81, 17)
        Me._chkNewEventLevel_2.TabIndex = 17
        Me._chkNewEventLevel_2.Text = "Level 3"
        Me._chkNewEventLevel_2.UseVisualStyleBackColor = False
        '
        '_chkNewEventLevel_3
        '
        Me._chkNewEventLevel_3.BackColor = System.Drawing.SystemColors.Control
        Me._chkNewEventLevel_3.Cursor = System.Windows.Forms.Cursors.Default
        Me._chkNewEventLevel_3.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._chkNewEventLevel_3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkNewEventLevel.SetIndex(Me._chkNewEventLevel_3, CType(3, Short))
        Me._chkNewEventLevel_3.Location = New System.Drawing.Point(8, 120)
        Me._chkNewEventLevel_3.Name = "_chkNewEventLevel_3"
        Me._chkNewEventLevel_3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._chkNewEventLevel_3.Size = New System.Drawing.Size(81, 17)
        Me._chkNewEventLevel_3.TabIndex = 16
        Me._chkNewEventLevel_3.Text = "Level 4"
        Me._chkNewEventLevel_3.UseVisualStyleBackColor = False
        '
        '_chkNewEventLevel_4
        '
        Me._chkNewEventLevel_4.BackColor = System.Drawing.SystemColors.Control
        Me._chkNewEventLevel_4.Cursor = System.Windows.Forms.Cursors.Default
        Me._chkNewEventLevel_4.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._chkNewEventLevel_4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkNewEventLevel.SetIndex(Me._chkNewEventLevel_4, CType(4, Short))
        Me._chkNewEventLevel_4.Location = New System.Drawing.Point(8, 152)
        Me._chkNewEventLevel_4.Name = "_chkNewEventLevel_4"
        Me._chkNewEventLevel_4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._chkNewEventLevel_4.Size = New System.Drawing.Size(81, 17)
        Me._chkNewEventLevel_4.TabIndex = 15
        Me._chkNewEventLevel_4.Text = "Level 5"
        Me._chkNewEventLevel_4.UseVisualStyleBackColor = False
        '
        '_chkNewEventLevel_5
        '
        Me._chkNewEventLevel_5.BackColor = System.Drawing.SystemColors.Control
        Me._chkNewEventLevel_5.Cursor = System.Windows.Forms.Cursors.Default
        Me._chkNewEventLevel_5.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._chkNewEventLevel_5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkNewEventLevel.SetIndex(Me._chkNewEventLevel_5, CType(5, Short))
        Me._chkNewEventLevel_5.Location = New System.Drawing.Point(9, 184)
        Me._chkNewEventLevel_5.Name = "_chkNewEventLevel_5"
        Me._chkNewEventLevel_5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._chkNewEventLevel_5.Size = New System.Drawing.Size(81, 17)
        Me._chkNewEventLevel_5.TabIndex = 14
        Me._chkNewEventLevel_5.Text = "Level 6"
        Me._chkNewEventLevel_5.UseVisualStyleBackColor = False
        '
        '_chkNewEventLevel_6
        '
        Me._chkNewEventLevel_6.BackColor = System.Drawing.SystemColors.Control
        Me._chkNewEventLevel_6.Cursor = System.Windows.Forms.Cursors.Default
        Me._chkNewEventLevel_6.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._chkNewEventLevel_6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkNewEventLevel.SetIndex(Me._chkNewEventLevel_6, CType(6, Short))
        Me._chkNewEventLevel_6.Location = New System.Drawing.Point(8, 216)
        Me._chkNewEventLevel_6.Name = "_chkNewEventLevel_6"
        Me._chkNewEventLevel_6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._chkNewEventLevel_6.Size = New System.Drawing.Size(81, 17)
        Me._chkNewEventLevel_6.TabIndex = 13
        Me._chkNewEventLevel_6.Text = "Level 7"
        Me._chkNewEventLevel_6.UseVisualStyleBackColor = False
        '
        '_chkNewEventLevel_7
        '
        Me._chkNewEventLevel_7.BackColor = System.Drawing.SystemColors.Control
        Me._chkNewEventLevel_7.Cursor = System.Windows.Forms.Cursors.Default
        Me._chkNewEventLevel_7.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._chkNewEventLevel_7.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkNewEventLevel.SetIndex(Me._chkNewEventLevel_7, CType(7, Short))
        Me._chkNewEventLevel_7.Location = New System.Drawing.Point(8, 248)
        Me._chkNewEventLevel_7.Name = "_chkNewEventLevel_7"
        Me._chkNewEventLevel_7.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._chkNewEventLevel_7.Size = New System.Drawing.Size(81, 17)
        Me._chkNewEventLevel_7.TabIndex = 12
        Me._chkNewEventLevel_7.Text = "Level 8"
        Me._chkNewEventLevel_7.UseVisualStyleBackColor = False
        '
        '_chkNewEventLevel_0
        '
        Me._chkNewEventLevel_0.BackColor = System.Drawing.SystemColors.Control
        Me._chkNewEventLevel_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._chkNewEventLevel_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._chkNewEventLevel_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkNewEventLevel.SetIndex(Me._chkNewEventLevel_0, CType(0, Short))
        Me._chkNewEventLevel_0.Location = New System.Drawing.Point(9, 24)
        Me._chkNewEventLevel_0.Name = "_chkNewEventLevel_0"
        Me._chkNewEventLevel_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._chkNewEventLevel_0.Size = New System.Drawing.Size(81, 17)
        Me._chkNewEventLevel_0.TabIndex = 11
        Me._chkNewEventLevel_0.Text = "Level 1"
        Me._chkNewEventLevel_0.UseVisualStyleBackColor = False
        '
        'fraChoices
        '
        Me.fraChoices.BackColor = System.Drawing.SystemColors.Control
        Me.fraChoices.Controls.Add(Me.cmdContinue)
        Me.fraChoices.Controls.Add(Me.cmdHangUp)
        Me.fraChoices.Controls.Add(Me.cmdIgnore)
        Me.fraChoices.Controls.Add(Me.pbCountDown)
        Me.fraChoices.Controls.Add(Me.lblContinue)
        Me.fraChoices.Controls.Add(Me.lblMessage)
        Me.fraChoices.Controls.Add(Me.lblMaxSec)
        Me.fraChoices.Controls.Add(Me.lblMinSec)
        Me.fraChoices.Controls.Add(Me.lblIgnore)
        Me.fraChoices.Controls.Add(Me.lblHangUp)
        Me.fraChoices.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraChoices.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraChoices.Location = New System.Drawing.Point(8, 0)
        Me.fraChoices.Name = "fraChoices"
        Me.fraChoices.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fraChoices.Size = New System.Drawing.Size(342, 287)
        Me.fraChoices.TabIndex = 0
        Me.fraChoices.TabStop = False
        '
        'cmdContinue
        '
        Me.cmdContinue.BackColor = System.Drawing.SystemColors.Control
        Me.cmdContinue.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdContinue.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdContinue.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdContinue.Image = CType(resources.GetObject("cmdContinue.Image"), System.Drawing.Image)
        Me.cmdContinue.Location = New System.Drawing.Point(8, 136)
        Me.cmdContinue.Name = "cmdContinue"
        Me.cmdContinue.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdContinue.Size = New System.Drawing.Size(40, 40)
        Me.cmdContinue.TabIndex = 19
        Me.cmdContinue.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.cmdContinue.UseVisualStyleBackColor = False
        Me.cmdContinue.Visible = False
        '
        'cmdHangUp
        '
        Me.cmdHangUp.BackColor = System.Drawing.SystemColors.Control
        Me.cmdHangUp.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdHangUp.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdHangUp.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdHangUp.Image = CType(resources.GetObject("cmdHangUp.Image"), System.Drawing.Image)
        Me.cmdHangUp.Location = New System.Drawing.Point(9, 23)
        Me.cmdHangUp.Name = "cmdHangUp"
        Me.cmdHangUp.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdHangUp.Size = New System.Drawing.Size(40, 40)
        Me.cmdHangUp.TabIndex = 2
        Me.cmdHangUp.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.cmdHangUp.UseVisualStyleBackColor = False
        '
        'cmdIgnore
        '
        Me.cmdIgnore.BackColor = System.Drawing.SystemColors.Control
        Me.cmdIgnore.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdIgnore.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdIgnore.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdIgnore.Image = CType(resources.GetObject("cmdIgnore.Image"), System.Drawing.Image)
        Me.cmdIgnore.Location = New System.Drawing.Point(9, 86)
        Me.cmdIgnore.Name = "cmdIgnore"
        Me.cmdIgnore.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdIgnore.Size = New System.Drawing.Size(40, 39)
        Me.cmdIgnore.TabIndex = 1
        Me.cmdIgnore.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.cmdIgnore.UseVisualStyleBackColor = False
        '
        'pbCountDown
        '
        Me.pbCountDown.Location = New System.Drawing.Point(25, 183)
        Me.pbCountDown.Name = "pbCountDown"
        Me.pbCountDown.OcxState = CType(resources.GetObject("pbCountDown.OcxState"), System.Windows.Forms.AxHost.State)
        Me.pbCountDown.Size = New System.Drawing.Size(206, 12)
        Me.pbCountDown.TabIndex = 5
        '
        'lblContinue
        '
        Me.lblContinue.BackColor = System.Drawing.SystemColors.Control
        Me.lblContinue.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblContinue.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblContinue.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblContinue.Location = New System.Drawing.Point(56, 149)
        Me.lblContinue.Name = "lblContinue"
        Me.lblContinue.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblContinue.Size = New System.Drawing.Size(195, 42)
        Me.lblContinue.TabIndex = 20
        Me.lblContinue.Text = "Continue, Show New Events."
        Me.lblContinue.Visible = False
        '
        'lblMessage
        '
        Me.lblMessage.BackColor = System.Drawing.SystemColors.Control
        Me.lblMessage.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblMessage.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMessage.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblMessage.Location = New System.Drawing.Point(74, 156)
        Me.lblMessage.Name = "lblMessage"
        Me.lblMessage.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblMessage.Size = New System.Drawing.Size(118, 24)
        Me.lblMessage.TabIndex = 8
        Me.lblMessage.Text = "Auto Terminate Timer"
        '
        'lblMaxSec
        '
        Me.lblMaxSec.BackColor = System.Drawing.SystemColors.Control
        Me.lblMaxSec.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblMaxSec.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMaxSec.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblMaxSec.Location = New System.Drawing.Point(187, 155)
        Me.lblMaxSec.Name = "lblMaxSec"
        Me.lblMaxSec.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblMaxSec.Size = New System.Drawing.Size(60, 14)
        Me.lblMaxSec.TabIndex = 7
        Me.lblMaxSec.Text = " Sec."
        Me.lblMaxSec.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblMinSec
        '
        Me.lblMinSec.BackColor = System.Drawing.SystemColors.Control
        Me.lblMinSec.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblMinSec.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMinSec.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblMinSec.Location = New System.Drawing.Point(6, 155)
        Me.lblMinSec.Name = "lblMinSec"
        Me.lblMinSec.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblMinSec.Size = New System.Drawing.Size(60, 17)
        Me.lblMinSec.TabIndex = 6
        Me.lblMinSec.Text = "0 Sec."
        '
        'lblIgnore
        '
        Me.lblIgnore.BackColor = System.Drawing.SystemColors.Control
        Me.lblIgnore.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblIgnore.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblIgnore.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblIgnore.Location = New System.Drawing.Point(54, 85)
        Me.lblIgnore.Name = "lblIgnore"
        Me.lblIgnore.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblIgnore.Size = New System.Drawing.Size(198, 37)
        Me.lblIgnore.TabIndex = 4
        Me.lblIgnore.Text = "Continue, Ignore New Events."
        '
        'lblHangUp
        '
        Me.lblHangUp.BackColor = System.Drawing.SystemColors.Control
        Me.lblHangUp.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblHangUp.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblHangUp.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblHangUp.Location = New System.Drawing.Point(57, 21)
        Me.lblHangUp.Name = "lblHangUp"
        Me.lblHangUp.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblHangUp.Size = New System.Drawing.Size(185, 40)
        Me.lblHangUp.TabIndex = 3
        Me.lblHangUp.Text = "Hang up Now"
        '
        'tmrCountDown
        '
        Me.tmrCountDown.Interval = 1
        '
        'frmPanelEventWarning
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(288, 234)
        Me.Controls.Add(Me.fraLevels)
        Me.Controls.Add(Me.fraChoices)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Location = New System.Drawing.Point(434, 418)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmPanelEventWarning"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "WARNING: A Panel Event has occurred!"
        Me.fraLevels.ResumeLayout(False)
        Me.fraNewEvents.ResumeLayout(False)
        Me.fraChoices.ResumeLayout(False)
        CType(Me.pbCountDown, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkNewEventLevel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
#End Region 
End Class
