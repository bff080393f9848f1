Option Strict Off
Option Explicit On
Partial Class frmInactivityDisconnect
    Inherits System.Windows.Forms.Form

#Region "Windows Form Designer generated code"
    Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
        FormsCollection.FormsList.Remove(Me)
        If Disposing AndAlso Not components Is Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(Disposing)
    End Sub

	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
	Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmInactivityDisconnect))
		Me.components = New System.ComponentModel.Container()
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
		Me.ToolTip1.Active = True
		Me.cmdDisconnectNow = New System.Windows.Forms.Button
		Me.pbCountDown = New AxComctlLib.AxProgressBar
		Me.cmdCancel = New System.Windows.Forms.Button
		Me.tmrCountDown = New System.Windows.Forms.Timer(Me.components)
		Me.lblMinSec = New System.Windows.Forms.Label
		Me.lblMaxSec = New System.Windows.Forms.Label
		Me.lblMessage = New System.Windows.Forms.Label
		CType(Me.pbCountDown, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
		Me.Text = "Inactivity Disconnection"
		Me.ClientSize = New System.Drawing.Size(250, 90)
		Me.Location = New System.Drawing.Point(382, 200)
		Me.ControlBox = False
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.ShowInTaskbar = False
		Me.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
		Me.BackColor = System.Drawing.SystemColors.Control
		Me.Enabled = True
		Me.KeyPreview = False
		Me.Cursor = System.Windows.Forms.Cursors.Default
		Me.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.HelpButton = False
		Me.WindowState = System.Windows.Forms.FormWindowState.Normal
		Me.Name = "frmInactivityDisconnect"
		Me.cmdDisconnectNow.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
		Me.cmdDisconnectNow.Text = "Disconnect Now"
		Me.cmdDisconnectNow.Size = New System.Drawing.Size(100, 24)
		Me.cmdDisconnectNow.Location = New System.Drawing.Point(21, 56)
		Me.cmdDisconnectNow.TabIndex = 5
		Me.cmdDisconnectNow.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdDisconnectNow.BackColor = System.Drawing.SystemColors.Control
		Me.cmdDisconnectNow.CausesValidation = True
		Me.cmdDisconnectNow.Enabled = True
		Me.cmdDisconnectNow.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdDisconnectNow.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdDisconnectNow.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdDisconnectNow.TabStop = True
		Me.cmdDisconnectNow.Name = "cmdDisconnectNow"
		Me.pbCountDown.OcxState = CType(resources.GetObject("pbCountDown.OcxState"), System.Windows.Forms.AxHost.State)
		Me.pbCountDown.Size = New System.Drawing.Size(214, 12)
		Me.pbCountDown.Location = New System.Drawing.Point(20, 33)
		Me.pbCountDown.TabIndex = 4
		Me.pbCountDown.Name = "pbCountDown"
		Me.cmdCancel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
		Me.cmdCancel.Text = "Cancel"
		Me.cmdCancel.Size = New System.Drawing.Size(100, 24)
		Me.cmdCancel.Location = New System.Drawing.Point(134, 56)
		Me.cmdCancel.TabIndex = 3
		Me.cmdCancel.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdCancel.BackColor = System.Drawing.SystemColors.Control
		Me.cmdCancel.CausesValidation = True
		Me.cmdCancel.Enabled = True
		Me.cmdCancel.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdCancel.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdCancel.TabStop = True
		Me.cmdCancel.Name = "cmdCancel"
		Me.tmrCountDown.Enabled = False
		Me.tmrCountDown.Interval = 1
		Me.lblMinSec.Text = "0 Sec."
		Me.lblMinSec.Size = New System.Drawing.Size(34, 17)
		Me.lblMinSec.Location = New System.Drawing.Point(6, 5)
		Me.lblMinSec.TabIndex = 2
		Me.lblMinSec.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblMinSec.TextAlign = System.Drawing.ContentAlignment.TopLeft
		Me.lblMinSec.BackColor = System.Drawing.SystemColors.Control
		Me.lblMinSec.Enabled = True
		Me.lblMinSec.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblMinSec.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblMinSec.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblMinSec.UseMnemonic = True
		Me.lblMinSec.Visible = True
		Me.lblMinSec.AutoSize = False
		Me.lblMinSec.BorderStyle = System.Windows.Forms.BorderStyle.None
		Me.lblMinSec.Name = "lblMinSec"
		Me.lblMaxSec.TextAlign = System.Drawing.ContentAlignment.TopRight
		Me.lblMaxSec.Text = "120 Sec."
		Me.lblMaxSec.Size = New System.Drawing.Size(54, 14)
		Me.lblMaxSec.Location = New System.Drawing.Point(194, 5)
		Me.lblMaxSec.TabIndex = 1
		Me.lblMaxSec.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblMaxSec.BackColor = System.Drawing.SystemColors.Control
		Me.lblMaxSec.Enabled = True
		Me.lblMaxSec.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblMaxSec.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblMaxSec.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblMaxSec.UseMnemonic = True
		Me.lblMaxSec.Visible = True
		Me.lblMaxSec.AutoSize = False
		Me.lblMaxSec.BorderStyle = System.Windows.Forms.BorderStyle.None
		Me.lblMaxSec.Name = "lblMaxSec"
		Me.lblMessage.TextAlign = System.Drawing.ContentAlignment.TopRight
		Me.lblMessage.Text = "Auto Terminate Timer"
		Me.lblMessage.Size = New System.Drawing.Size(140, 24)
		Me.lblMessage.Location = New System.Drawing.Point(40, 6)
		Me.lblMessage.TabIndex = 0
		Me.lblMessage.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblMessage.BackColor = System.Drawing.SystemColors.Control
		Me.lblMessage.Enabled = True
		Me.lblMessage.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblMessage.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblMessage.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblMessage.UseMnemonic = True
		Me.lblMessage.Visible = True
		Me.lblMessage.AutoSize = False
		Me.lblMessage.BorderStyle = System.Windows.Forms.BorderStyle.None
		Me.lblMessage.Name = "lblMessage"
		Me.Controls.Add(cmdDisconnectNow)
		Me.Controls.Add(pbCountDown)
		Me.Controls.Add(cmdCancel)
		Me.Controls.Add(lblMinSec)
		Me.Controls.Add(lblMaxSec)
		Me.Controls.Add(lblMessage)
		CType(Me.pbCountDown, System.ComponentModel.ISupportInitialize).EndInit()
	End Sub
#End Region

End Class
