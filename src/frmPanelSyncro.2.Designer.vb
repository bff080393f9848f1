Partial Friend Class frmPanelSyncro
	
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
	
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container()
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
		Me.optNoUpdate = New System.Windows.Forms.RadioButton()
		Me.txtSyncMessage = New System.Windows.Forms.TextBox()
		Me.optRecvPanel = New System.Windows.Forms.RadioButton()
		Me.optSendPanel = New System.Windows.Forms.RadioButton()
		Me.cmdOK = New System.Windows.Forms.Button()
		Me.cmdCancel = New System.Windows.Forms.Button()
		Me.SuspendLayout()
		'
		'optNoUpdate
		'
		Me.optNoUpdate.BackColor = System.Drawing.SystemColors.Control
		Me.optNoUpdate.Cursor = System.Windows.Forms.Cursors.Default
		Me.optNoUpdate.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.optNoUpdate.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optNoUpdate.Location = New System.Drawing.Point(16, 137)
		Me.optNoUpdate.Name = "optNoUpdate"
		Me.optNoUpdate.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.optNoUpdate.Size = New System.Drawing.Size(254, 17)
		Me.optNoUpdate.TabIndex = 5
		Me.optNoUpdate.TabStop = True
		Me.optNoUpdate.Text = "&No Update"
		Me.optNoUpdate.UseVisualStyleBackColor = False
		'
		'txtSyncMessage
		'
		Me.txtSyncMessage.AcceptsReturn = True
		Me.txtSyncMessage.BackColor = System.Drawing.SystemColors.Menu
		Me.txtSyncMessage.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtSyncMessage.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtSyncMessage.ForeColor = System.Drawing.Color.Blue
		Me.txtSyncMessage.Location = New System.Drawing.Point(16, 16)
		Me.txtSyncMessage.MaxLength = 0
		Me.txtSyncMessage.Multiline = True
		Me.txtSyncMessage.Name = "txtSyncMessage"
		Me.txtSyncMessage.ReadOnly = True
		Me.txtSyncMessage.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtSyncMessage.Size = New System.Drawing.Size(352, 57)
		Me.txtSyncMessage.TabIndex = 2
		Me.txtSyncMessage.Text = """Panel data and RPS are different.  Please " & vbCrLf & "choose from the following options.""" & vbCrLf
		Me.txtSyncMessage.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
		'
		'optRecvPanel
		'
		Me.optRecvPanel.BackColor = System.Drawing.SystemColors.Control
		Me.optRecvPanel.Checked = True
		Me.optRecvPanel.Cursor = System.Windows.Forms.Cursors.Default
		Me.optRecvPanel.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.optRecvPanel.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optRecvPanel.Location = New System.Drawing.Point(16, 87)
		Me.optRecvPanel.Name = "optRecvPanel"
		Me.optRecvPanel.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.optRecvPanel.Size = New System.Drawing.Size(257, 19)
		Me.optRecvPanel.TabIndex = 3
		Me.optRecvPanel.TabStop = True
		Me.optRecvPanel.Text = "&Receive Panel Data"
		Me.optRecvPanel.UseVisualStyleBackColor = False
		'
		'optSendPanel
		'
		Me.optSendPanel.BackColor = System.Drawing.SystemColors.Control
		Me.optSendPanel.Cursor = System.Windows.Forms.Cursors.Default
		Me.optSendPanel.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.optSendPanel.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optSendPanel.Location = New System.Drawing.Point(16, 112)
		Me.optSendPanel.Name = "optSendPanel"
		Me.optSendPanel.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.optSendPanel.Size = New System.Drawing.Size(257, 17)
		Me.optSendPanel.TabIndex = 4
		Me.optSendPanel.TabStop = True
		Me.optSendPanel.Text = "&Send RPS Data to Panel"
		Me.optSendPanel.UseVisualStyleBackColor = False
		'
		'cmdOK
		'
		Me.cmdOK.BackColor = System.Drawing.SystemColors.Control
		Me.cmdOK.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdOK.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdOK.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdOK.Location = New System.Drawing.Point(279, 94)
		Me.cmdOK.Name = "cmdOK"
		Me.cmdOK.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdOK.Size = New System.Drawing.Size(89, 25)
		Me.cmdOK.TabIndex = 0
		Me.cmdOK.Text = "&OK"
		Me.cmdOK.UseVisualStyleBackColor = False
		'
		'cmdCancel
		'
		Me.cmdCancel.BackColor = System.Drawing.SystemColors.Control
		Me.cmdCancel.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.cmdCancel.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdCancel.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdCancel.Location = New System.Drawing.Point(279, 126)
		Me.cmdCancel.Name = "cmdCancel"
		Me.cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdCancel.Size = New System.Drawing.Size(89, 25)
		Me.cmdCancel.TabIndex = 1
		Me.cmdCancel.Text = "&Cancel"
		Me.cmdCancel.UseVisualStyleBackColor = False
		'
		'frmPanelSyncro
		'
		Me.AcceptButton = Me.cmdOK
		Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
		Me.BackColor = System.Drawing.SystemColors.Control
		Me.CancelButton = Me.cmdCancel
		Me.ClientSize = New System.Drawing.Size(380, 163)
		Me.Controls.Add(Me.optNoUpdate)
		Me.Controls.Add(Me.txtSyncMessage)
		Me.Controls.Add(Me.optRecvPanel)
		Me.Controls.Add(Me.optSendPanel)
		Me.Controls.Add(Me.cmdOK)
		Me.Controls.Add(Me.cmdCancel)
		Me.Cursor = System.Windows.Forms.Cursors.Default
		Me.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
		Me.Location = New System.Drawing.Point(402, 308)
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = mcMODULE_NAME
		Me.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ShowInTaskbar = False
		Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
		Me.Text = "Panel Sync"
		Me.ResumeLayout(False)
		Me.PerformLayout()
		
	End Sub
	
End Class
