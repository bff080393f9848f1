Partial Class frmDisconnect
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
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmDisconnect))
        Me.components = New System.ComponentModel.Container()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(components)
        ToolTip1.Active = True
        Me.chkPanelReset = New System.Windows.Forms.CheckBox
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.cmdOK = New System.Windows.Forms.Button
        Me.Image1 = New System.Windows.Forms.PictureBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Text = "End Session"
        Me.ClientSize = New System.Drawing.Size(360, 93)
        Me.Location = New System.Drawing.Point(465, 545)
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
        Me.Name = "frmDisconnect"
        chkPanelReset.Text = "&Reset Panel"
        chkPanelReset.Size = New System.Drawing.Size(233, 25)
        chkPanelReset.Location = New System.Drawing.Point(24, 56)
        chkPanelReset.TabIndex = 3
        chkPanelReset.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        chkPanelReset.CheckAlign = System.Drawing.ContentAlignment.MiddleLeft
        chkPanelReset.BackColor = System.Drawing.SystemColors.Control
        chkPanelReset.CausesValidation = True
        chkPanelReset.Enabled = True
        chkPanelReset.ForeColor = System.Drawing.SystemColors.ControlText
        chkPanelReset.Cursor = System.Windows.Forms.Cursors.Default
        chkPanelReset.RightToLeft = System.Windows.Forms.RightToLeft.No
        chkPanelReset.Appearance = System.Windows.Forms.Appearance.Normal
        chkPanelReset.TabStop = True
        chkPanelReset.CheckState = System.Windows.Forms.CheckState.Unchecked
        chkPanelReset.Visible = True
        chkPanelReset.Name = "chkPanelReset"
        cmdCancel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.CancelButton = cmdCancel
        cmdCancel.Text = "&Cancel"
        cmdCancel.Size = New System.Drawing.Size(71, 25)
        cmdCancel.Location = New System.Drawing.Point(272, 48)
        cmdCancel.TabIndex = 1
        cmdCancel.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        cmdCancel.BackColor = System.Drawing.SystemColors.Control
        cmdCancel.CausesValidation = True
        cmdCancel.Enabled = True
        cmdCancel.ForeColor = System.Drawing.SystemColors.ControlText
        cmdCancel.Cursor = System.Windows.Forms.Cursors.Default
        cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
        cmdCancel.TabStop = True
        cmdCancel.Name = "cmdCancel"
        cmdOK.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        cmdOK.Text = "&OK"
        Me.AcceptButton = cmdOK
        cmdOK.Size = New System.Drawing.Size(71, 25)
        cmdOK.Location = New System.Drawing.Point(272, 16)
        cmdOK.TabIndex = 0
        cmdOK.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        cmdOK.BackColor = System.Drawing.SystemColors.Control
        cmdOK.CausesValidation = True
        cmdOK.Enabled = True
        cmdOK.ForeColor = System.Drawing.SystemColors.ControlText
        cmdOK.Cursor = System.Windows.Forms.Cursors.Default
        cmdOK.RightToLeft = System.Windows.Forms.RightToLeft.No
        cmdOK.TabStop = True
        cmdOK.Name = "cmdOK"
        Image1.Size = New System.Drawing.Size(32, 32)
        Image1.Location = New System.Drawing.Point(16, 8)
        Image1.Image = CType(resources.GetObject("Image1.Image"), System.Drawing.Image)
        Image1.Enabled = True
        Image1.Cursor = System.Windows.Forms.Cursors.Default
        Image1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Normal
        Image1.Visible = True
        Image1.BorderStyle = System.Windows.Forms.BorderStyle.None
        Image1.Name = "Image1"
        Label1.Text = "Hang up the current connection ?"
        Label1.Size = New System.Drawing.Size(177, 33)
        Label1.Location = New System.Drawing.Point(72, 16)
        Label1.TabIndex = 2
        Label1.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Label1.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Label1.BackColor = System.Drawing.SystemColors.Control
        Label1.Enabled = True
        Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Label1.Cursor = System.Windows.Forms.Cursors.Default
        Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Label1.UseMnemonic = True
        Label1.Visible = True
        Label1.AutoSize = False
        Label1.BorderStyle = System.Windows.Forms.BorderStyle.None
        Label1.Name = "Label1"
        Me.Controls.Add(chkPanelReset)
        Me.Controls.Add(cmdCancel)
        Me.Controls.Add(cmdOK)
        Me.Controls.Add(Image1)
        Me.Controls.Add(Label1)
    End Sub
#End Region
End Class
