Option Strict Off
Option Explicit On
Partial Class frmHistory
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
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmHistory))
        Me.components = New System.ComponentModel.Container()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(components)
        Me.ToolTip1.Active = True
        Me.fraHistory = New System.Windows.Forms.GroupBox()
        Me.fraRange = New System.Windows.Forms.GroupBox()
        Me.optAll = New System.Windows.Forms.RadioButton()
        Me.optCurrent = New System.Windows.Forms.RadioButton()
        Me.cmdOK = New System.Windows.Forms.Button()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.progressbar = New AxComctlLib.AxProgressBar()
        Me.lblStatus = New System.Windows.Forms.Label()
        Me.aniHistory = New AxComCtl2.AxAnimation()
        CType(Me.progressbar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.aniHistory, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Text = "History Events"
        Me.ClientSize = New System.Drawing.Size(338, 208)
        Me.Location = New System.Drawing.Point(451, 357)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.ShowInTaskbar = False
        Me.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ControlBox = True
        Me.Enabled = True
        Me.KeyPreview = False
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.HelpButton = False
        Me.WindowState = System.Windows.Forms.FormWindowState.Normal
        Me.Name = "frmHistory"
        Me.fraHistory.Size = New System.Drawing.Size(336, 164)
        Me.fraHistory.Location = New System.Drawing.Point(0, 37)
        Me.fraHistory.TabIndex = 1
        Me.fraHistory.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraHistory.BackColor = System.Drawing.SystemColors.Control
        Me.fraHistory.Enabled = True
        Me.fraHistory.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraHistory.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fraHistory.Visible = True
        Me.fraHistory.Name = "fraHistory"
        Me.fraRange.Text = "Retrieve Range"
        Me.fraRange.Size = New System.Drawing.Size(225, 89)
        Me.fraRange.Location = New System.Drawing.Point(8, 16)
        Me.fraRange.TabIndex = 6
        Me.fraRange.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraRange.BackColor = System.Drawing.SystemColors.Control
        Me.fraRange.Enabled = True
        Me.fraRange.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraRange.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fraRange.Visible = True
        Me.fraRange.Name = "fraRange"
        Me.optAll.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.optAll.Text = "All Events"
        Me.optAll.Size = New System.Drawing.Size(193, 25)
        Me.optAll.Location = New System.Drawing.Point(24, 56)
        Me.optAll.TabIndex = 8
        Me.optAll.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optAll.CheckAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.optAll.BackColor = System.Drawing.SystemColors.Control
        Me.optAll.CausesValidation = True
        Me.optAll.Enabled = True
        Me.optAll.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optAll.Cursor = System.Windows.Forms.Cursors.Default
        Me.optAll.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optAll.Appearance = System.Windows.Forms.Appearance.Normal
        Me.optAll.TabStop = True
        Me.optAll.Checked = False
        Me.optAll.Visible = True
        Me.optAll.Name = "optAll"
        Me.optCurrent.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.optCurrent.Text = "Current Events"
        Me.optCurrent.Size = New System.Drawing.Size(193, 17)
        Me.optCurrent.Location = New System.Drawing.Point(24, 24)
        Me.optCurrent.TabIndex = 7
        Me.optCurrent.Checked = True
        Me.optCurrent.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optCurrent.CheckAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.optCurrent.BackColor = System.Drawing.SystemColors.Control
        Me.optCurrent.CausesValidation = True
        Me.optCurrent.Enabled = True
        Me.optCurrent.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optCurrent.Cursor = System.Windows.Forms.Cursors.Default
        Me.optCurrent.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optCurrent.Appearance = System.Windows.Forms.Appearance.Normal
        Me.optCurrent.TabStop = True
        Me.optCurrent.Visible = True
        Me.optCurrent.Name = "optCurrent"
        Me.cmdOK.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.cmdOK.Text = "OK"
        Me.AcceptButton = Me.cmdOK
        Me.cmdOK.Size = New System.Drawing.Size(81, 25)
        Me.cmdOK.Location = New System.Drawing.Point(249, 18)
        Me.cmdOK.TabIndex = 3
        Me.cmdOK.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdOK.BackColor = System.Drawing.SystemColors.Control
        Me.cmdOK.CausesValidation = True
        Me.cmdOK.Enabled = True
        Me.cmdOK.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdOK.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdOK.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdOK.TabStop = True
        Me.cmdOK.Name = "cmdOK"
        Me.cmdCancel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.cmdCancel.Text = "Cancel"
        Me.cmdCancel.Size = New System.Drawing.Size(81, 25)
        Me.cmdCancel.Location = New System.Drawing.Point(249, 50)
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
        Me.progressbar.OcxState = CType(resources.GetObject("progressbar.OcxState"), System.Windows.Forms.AxHost.State)
        Me.progressbar.Size = New System.Drawing.Size(324, 17)
        Me.progressbar.Location = New System.Drawing.Point(7, 116)
        Me.progressbar.TabIndex = 4
        Me.progressbar.Name = "progressbar"
        Me.lblStatus.Text = "Idle Status"
        Me.lblStatus.Size = New System.Drawing.Size(320, 17)
        Me.lblStatus.Location = New System.Drawing.Point(9, 140)
        Me.lblStatus.TabIndex = 5
        Me.lblStatus.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblStatus.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me.lblStatus.BackColor = System.Drawing.SystemColors.Control
        Me.lblStatus.Enabled = True
        Me.lblStatus.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblStatus.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblStatus.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblStatus.UseMnemonic = True
        Me.lblStatus.Visible = True
        Me.lblStatus.AutoSize = False
        Me.lblStatus.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lblStatus.Name = "lblStatus"
        Me.aniHistory.OcxState = CType(resources.GetObject("aniHistory.OcxState"), System.Windows.Forms.AxHost.State)
        Me.aniHistory.Size = New System.Drawing.Size(338, 37)
        Me.aniHistory.Location = New System.Drawing.Point(0, 0)
        Me.aniHistory.TabIndex = 0
        Me.aniHistory.Name = "aniHistory"
        Me.Controls.Add(fraHistory)
        Me.Controls.Add(aniHistory)
        Me.fraHistory.Controls.Add(fraRange)
        Me.fraHistory.Controls.Add(cmdOK)
        Me.fraHistory.Controls.Add(cmdCancel)
        Me.fraHistory.Controls.Add(progressbar)
        Me.fraHistory.Controls.Add(lblStatus)
        Me.fraRange.Controls.Add(optAll)
        Me.fraRange.Controls.Add(optCurrent)
        CType(Me.aniHistory, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.progressbar, System.ComponentModel.ISupportInitialize).EndInit()
    End Sub
#End Region 
End Class
