Partial Class frmDisconnectWarning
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
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmDisconnectWarning))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.cmdMoreInfo = New System.Windows.Forms.Button
        Me.cmdOK = New System.Windows.Forms.Button
        Me.lblMoreInfo = New System.Windows.Forms.Label
        Me.Image1 = New System.Windows.Forms.PictureBox
        Me.lblWarning = New System.Windows.Forms.Label
        CType(Me.Image1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cmdMoreInfo
        '
        Me.cmdMoreInfo.BackColor = System.Drawing.SystemColors.Control
        Me.cmdMoreInfo.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdMoreInfo.Enabled = False
        Me.cmdMoreInfo.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdMoreInfo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdMoreInfo.Location = New System.Drawing.Point(392, 40)
        Me.cmdMoreInfo.Name = "cmdMoreInfo"
        Me.cmdMoreInfo.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdMoreInfo.Size = New System.Drawing.Size(90, 24)
        Me.cmdMoreInfo.TabIndex = 2
        Me.cmdMoreInfo.Text = "More &Info >>"
        Me.cmdMoreInfo.UseVisualStyleBackColor = False
        Me.cmdMoreInfo.Visible = False
        '
        'cmdOK
        '
        Me.cmdOK.BackColor = System.Drawing.SystemColors.Control
        Me.cmdOK.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdOK.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdOK.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdOK.Location = New System.Drawing.Point(392, 8)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdOK.Size = New System.Drawing.Size(90, 24)
        Me.cmdOK.TabIndex = 1
        Me.cmdOK.Text = "&OK"
        Me.cmdOK.UseVisualStyleBackColor = False
        '
        'lblMoreInfo
        '
        Me.lblMoreInfo.BackColor = System.Drawing.SystemColors.Control
        Me.lblMoreInfo.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblMoreInfo.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblMoreInfo.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMoreInfo.ForeColor = System.Drawing.Color.Blue
        Me.lblMoreInfo.Location = New System.Drawing.Point(8, 134)
        Me.lblMoreInfo.Name = "lblMoreInfo"
        Me.lblMoreInfo.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblMoreInfo.Size = New System.Drawing.Size(473, 74)
        Me.lblMoreInfo.TabIndex = 3
        Me.lblMoreInfo.Text = "WARNING"
        '
        'Image1
        '
        Me.Image1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Image1.Image = CType(resources.GetObject("Image1.Image"), System.Drawing.Image)
        Me.Image1.Location = New System.Drawing.Point(7, 14)
        Me.Image1.Name = "Image1"
        Me.Image1.Size = New System.Drawing.Size(47, 47)
        Me.Image1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.Image1.TabIndex = 4
        Me.Image1.TabStop = False
        '
        'lblWarning
        '
        Me.lblWarning.BackColor = System.Drawing.SystemColors.Control
        Me.lblWarning.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblWarning.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblWarning.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblWarning.Location = New System.Drawing.Point(59, 2)
        Me.lblWarning.Name = "lblWarning"
        Me.lblWarning.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblWarning.Size = New System.Drawing.Size(326, 120)
        Me.lblWarning.TabIndex = 0
        Me.lblWarning.Text = "WARNING"
        '
        'frmDisconnectWarning
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(491, 213)
        Me.ControlBox = False
        Me.Controls.Add(Me.cmdMoreInfo)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.lblMoreInfo)
        Me.Controls.Add(Me.Image1)
        Me.Controls.Add(Me.lblWarning)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Location = New System.Drawing.Point(187, 235)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmDisconnectWarning"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Warning:"
        CType(Me.Image1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
#End Region
End Class
