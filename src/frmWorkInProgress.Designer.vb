Partial Class frmWorkInProgress
#Region "Windows Form Designer generated code "
    'Form Overrides dispose to clean up the component list.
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
    Public WithEvents cmdAbort As System.Windows.Forms.Button
    Public WithEvents aniSync As AxComCtl2.AxAnimation
    Public WithEvents ProgressBar1 As AxComctlLib.AxProgressBar
    Public WithEvents lblDescription As System.Windows.Forms.Label
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmWorkInProgress))
        Me.components = New System.ComponentModel.Container()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(components)
        Me.ToolTip1.Active = True
        Me.cmdAbort = New System.Windows.Forms.Button
        Me.aniSync = New AxComCtl2.AxAnimation
        Me.ProgressBar1 = New AxComctlLib.AxProgressBar
        Me.lblDescription = New System.Windows.Forms.Label
        CType(Me.aniSync, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ProgressBar1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Text = "Form1"
        Me.ClientSize = New System.Drawing.Size(348, 172)
        Me.Location = New System.Drawing.Point(327, 245)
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
        Me.Name = "frmWorkInProgress"
        Me.cmdAbort.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.cmdAbort.Text = "Abort"
        Me.cmdAbort.Size = New System.Drawing.Size(81, 25)
        Me.cmdAbort.Location = New System.Drawing.Point(240, 137)
        Me.cmdAbort.TabIndex = 3
        Me.cmdAbort.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdAbort.BackColor = System.Drawing.SystemColors.Control
        Me.cmdAbort.CausesValidation = True
        Me.cmdAbort.Enabled = True
        Me.cmdAbort.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdAbort.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdAbort.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdAbort.TabStop = True
        Me.cmdAbort.Name = "cmdAbort"
        Me.aniSync.OcxState = CType(resources.GetObject("aniSync.OcxState"), System.Windows.Forms.AxHost.State)
        Me.aniSync.Size = New System.Drawing.Size(300, 37)
        Me.aniSync.Location = New System.Drawing.Point(23, 6)
        Me.aniSync.TabIndex = 2
        Me.aniSync.Name = "aniSync"
        Me.ProgressBar1.OcxState = CType(resources.GetObject("ProgressBar1.OcxState"), System.Windows.Forms.AxHost.State)
        Me.ProgressBar1.Size = New System.Drawing.Size(297, 25)
        Me.ProgressBar1.Location = New System.Drawing.Point(24, 88)
        Me.ProgressBar1.TabIndex = 0
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.lblDescription.Text = "Label1"
        Me.lblDescription.Size = New System.Drawing.Size(298, 17)
        Me.lblDescription.Location = New System.Drawing.Point(25, 50)
        Me.lblDescription.TabIndex = 1
        Me.lblDescription.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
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
        Me.Controls.Add(cmdAbort)
        Me.Controls.Add(aniSync)
        Me.Controls.Add(ProgressBar1)
        Me.Controls.Add(lblDescription)
        CType(Me.ProgressBar1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.aniSync, System.ComponentModel.ISupportInitialize).EndInit()
    End Sub
#End Region
End Class
