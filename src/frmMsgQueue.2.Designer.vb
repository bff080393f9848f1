Partial Class frmMsgQueue
#Region "Windows Form Designer generated code "
	<Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
        count = 0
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMsgQueue))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.tmrTimeout = New System.Windows.Forms.Timer(Me.components)
        Me.tmrInactivity = New System.Windows.Forms.Timer(Me.components)
        Me.lstCurrentMsg = New System.Windows.Forms.ListBox()
        Me.lstLastSentMsg = New System.Windows.Forms.ListBox()
        Me.tmrWarning = New System.Windows.Forms.Timer(Me.components)
        Me.cmdDetails = New System.Windows.Forms.Button()
        Me.cmdRefresh = New System.Windows.Forms.Button()
        Me.lstWorkQueue = New System.Windows.Forms.ListBox()
        Me.MSComm1 = New AxMSCommLib.AxMSComm()
        Me.lblCurrentMsg = New System.Windows.Forms.Label()
        Me.lblLastSentMsg = New System.Windows.Forms.Label()
        Me.lblWorkQueue = New System.Windows.Forms.Label()
        CType(Me.MSComm1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'tmrTimeout
        '
        Me.tmrTimeout.Interval = 1
        '
        'tmrInactivity
        '
        Me.tmrInactivity.Interval = 1
        '
        'lstCurrentMsg
        '
        Me.lstCurrentMsg.BackColor = System.Drawing.SystemColors.Window
        Me.lstCurrentMsg.Cursor = System.Windows.Forms.Cursors.Default
        Me.lstCurrentMsg.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstCurrentMsg.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lstCurrentMsg.ItemHeight = 14
        Me.lstCurrentMsg.Items.AddRange(New Object() {"lstCurrentMsg"})
        Me.lstCurrentMsg.Location = New System.Drawing.Point(13, 80)
        Me.lstCurrentMsg.Name = "lstCurrentMsg"
        Me.lstCurrentMsg.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lstCurrentMsg.Size = New System.Drawing.Size(350, 18)
        Me.lstCurrentMsg.TabIndex = 6
        '
        'lstLastSentMsg
        '
        Me.lstLastSentMsg.BackColor = System.Drawing.SystemColors.Window
        Me.lstLastSentMsg.Cursor = System.Windows.Forms.Cursors.Default
        Me.lstLastSentMsg.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstLastSentMsg.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lstLastSentMsg.ItemHeight = 14
        Me.lstLastSentMsg.Items.AddRange(New Object() {"lstLastSentMsg"})
        Me.lstLastSentMsg.Location = New System.Drawing.Point(13, 30)
        Me.lstLastSentMsg.Name = "lstLastSentMsg"
        Me.lstLastSentMsg.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lstLastSentMsg.Size = New System.Drawing.Size(350, 18)
        Me.lstLastSentMsg.TabIndex = 4
        '
        'tmrWarning
        '
        Me.tmrWarning.Interval = 1
        '
        'cmdDetails
        '
        Me.cmdDetails.BackColor = System.Drawing.SystemColors.Control
        Me.cmdDetails.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdDetails.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdDetails.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdDetails.Location = New System.Drawing.Point(300, 314)
        Me.cmdDetails.Name = "cmdDetails"
        Me.cmdDetails.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdDetails.Size = New System.Drawing.Size(60, 20)
        Me.cmdDetails.TabIndex = 3
        Me.cmdDetails.Text = "Details"
        Me.cmdDetails.UseVisualStyleBackColor = False
        '
        'cmdRefresh
        '
        Me.cmdRefresh.BackColor = System.Drawing.SystemColors.Control
        Me.cmdRefresh.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdRefresh.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdRefresh.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdRefresh.Location = New System.Drawing.Point(234, 314)
        Me.cmdRefresh.Name = "cmdRefresh"
        Me.cmdRefresh.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdRefresh.Size = New System.Drawing.Size(60, 20)
        Me.cmdRefresh.TabIndex = 2
        Me.cmdRefresh.Text = "Refresh"
        Me.cmdRefresh.UseVisualStyleBackColor = False
        '
        'lstWorkQueue
        '
        Me.lstWorkQueue.BackColor = System.Drawing.SystemColors.Window
        Me.lstWorkQueue.Cursor = System.Windows.Forms.Cursors.Default
        Me.lstWorkQueue.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstWorkQueue.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lstWorkQueue.ItemHeight = 14
        Me.lstWorkQueue.Items.AddRange(New Object() {"lstWorkQueue"})
        Me.lstWorkQueue.Location = New System.Drawing.Point(13, 130)
        Me.lstWorkQueue.Name = "lstWorkQueue"
        Me.lstWorkQueue.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lstWorkQueue.Size = New System.Drawing.Size(350, 172)
        Me.lstWorkQueue.TabIndex = 0
        '
        'MSComm1
        '
        Me.MSComm1.Enabled = True
        Me.MSComm1.Location = New System.Drawing.Point(12, 303)
        Me.MSComm1.Name = "MSComm1"
        Me.MSComm1.OcxState = CType(resources.GetObject("MSComm1.OcxState"), System.Windows.Forms.AxHost.State)
        Me.MSComm1.Size = New System.Drawing.Size(38, 38)
        Me.MSComm1.TabIndex = 7
        '
        'lblCurrentMsg
        '
        Me.lblCurrentMsg.BackColor = System.Drawing.SystemColors.Control
        Me.lblCurrentMsg.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblCurrentMsg.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCurrentMsg.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblCurrentMsg.Location = New System.Drawing.Point(13, 60)
        Me.lblCurrentMsg.Name = "lblCurrentMsg"
        Me.lblCurrentMsg.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblCurrentMsg.Size = New System.Drawing.Size(227, 16)
        Me.lblCurrentMsg.TabIndex = 7
        Me.lblCurrentMsg.Tag = "Current Message"
        Me.lblCurrentMsg.Text = "Current Message"
        '
        'lblLastSentMsg
        '
        Me.lblLastSentMsg.BackColor = System.Drawing.SystemColors.Control
        Me.lblLastSentMsg.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblLastSentMsg.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLastSentMsg.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblLastSentMsg.Location = New System.Drawing.Point(13, 10)
        Me.lblLastSentMsg.Name = "lblLastSentMsg"
        Me.lblLastSentMsg.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblLastSentMsg.Size = New System.Drawing.Size(227, 16)
        Me.lblLastSentMsg.TabIndex = 5
        Me.lblLastSentMsg.Tag = "Last Sent Message"
        Me.lblLastSentMsg.Text = "Last Sent Message"
        '
        'lblWorkQueue
        '
        Me.lblWorkQueue.BackColor = System.Drawing.SystemColors.Control
        Me.lblWorkQueue.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblWorkQueue.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblWorkQueue.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblWorkQueue.Location = New System.Drawing.Point(13, 110)
        Me.lblWorkQueue.Name = "lblWorkQueue"
        Me.lblWorkQueue.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblWorkQueue.Size = New System.Drawing.Size(227, 16)
        Me.lblWorkQueue.TabIndex = 1
        Me.lblWorkQueue.Tag = "Queued Messages"
        Me.lblWorkQueue.Text = "Queued Messages"
        '
        'frmMsgQueue
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(375, 342)
        Me.Controls.Add(Me.lstCurrentMsg)
        Me.Controls.Add(Me.lstLastSentMsg)
        Me.Controls.Add(Me.cmdDetails)
        Me.Controls.Add(Me.cmdRefresh)
        Me.Controls.Add(Me.lstWorkQueue)
        Me.Controls.Add(Me.MSComm1)
        Me.Controls.Add(Me.lblCurrentMsg)
        Me.Controls.Add(Me.lblLastSentMsg)
        Me.Controls.Add(Me.lblWorkQueue)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Location = New System.Drawing.Point(368, 273)
        Me.MaximizeBox = False
        Me.Name = "frmMsgQueue"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Message Queue Console"
        CType(Me.MSComm1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
#End Region 
End Class
