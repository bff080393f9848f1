Option Strict Off
Option Explicit On
Partial Class frmDateTime
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmDateTime))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.cmdOK = New System.Windows.Forms.Button
        Me.fraCurrent = New System.Windows.Forms.GroupBox
        Me.cmdGetCurrentDateTimeFromPanel = New System.Windows.Forms.Button
        Me.lblCurrentTime = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.lblCurrentDate = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.fraSystemDateTime = New System.Windows.Forms.GroupBox
        Me.Calendar1 = New NET_CommEz200.Calendar
        Me.txtCurrentSystemTime = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.fraCurrent.SuspendLayout()
        Me.fraSystemDateTime.SuspendLayout()
        Me.SuspendLayout()
        '
        'Timer1
        '
        Me.Timer1.Enabled = True
        Me.Timer1.Interval = 1000
        '
        'cmdCancel
        '
        Me.cmdCancel.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCancel.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdCancel.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCancel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCancel.Location = New System.Drawing.Point(390, 267)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdCancel.Size = New System.Drawing.Size(121, 25)
        Me.cmdCancel.TabIndex = 3
        Me.cmdCancel.Text = "Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = False
        '
        'cmdOK
        '
        Me.cmdOK.BackColor = System.Drawing.SystemColors.Control
        Me.cmdOK.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdOK.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdOK.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdOK.Location = New System.Drawing.Point(390, 234)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdOK.Size = New System.Drawing.Size(121, 25)
        Me.cmdOK.TabIndex = 1
        Me.cmdOK.Text = "Update Panel"
        Me.cmdOK.UseVisualStyleBackColor = False
        '
        'fraCurrent
        '
        Me.fraCurrent.BackColor = System.Drawing.SystemColors.InactiveBorder
        Me.fraCurrent.Controls.Add(Me.cmdGetCurrentDateTimeFromPanel)
        Me.fraCurrent.Controls.Add(Me.lblCurrentTime)
        Me.fraCurrent.Controls.Add(Me.Label3)
        Me.fraCurrent.Controls.Add(Me.lblCurrentDate)
        Me.fraCurrent.Controls.Add(Me.Label1)
        Me.fraCurrent.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraCurrent.ForeColor = System.Drawing.Color.Black
        Me.fraCurrent.Location = New System.Drawing.Point(304, 16)
        Me.fraCurrent.Name = "fraCurrent"
        Me.fraCurrent.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fraCurrent.Size = New System.Drawing.Size(209, 146)
        Me.fraCurrent.TabIndex = 2
        Me.fraCurrent.TabStop = False
        Me.fraCurrent.Text = "Last Requested"
        '
        'cmdGetCurrentDateTimeFromPanel
        '
        Me.cmdGetCurrentDateTimeFromPanel.BackColor = System.Drawing.SystemColors.Control
        Me.cmdGetCurrentDateTimeFromPanel.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdGetCurrentDateTimeFromPanel.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdGetCurrentDateTimeFromPanel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdGetCurrentDateTimeFromPanel.Location = New System.Drawing.Point(16, 108)
        Me.cmdGetCurrentDateTimeFromPanel.Name = "cmdGetCurrentDateTimeFromPanel"
        Me.cmdGetCurrentDateTimeFromPanel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdGetCurrentDateTimeFromPanel.Size = New System.Drawing.Size(137, 25)
        Me.cmdGetCurrentDateTimeFromPanel.TabIndex = 0
        Me.cmdGetCurrentDateTimeFromPanel.Text = "Get Current"
        Me.cmdGetCurrentDateTimeFromPanel.UseVisualStyleBackColor = False
        '
        'lblCurrentTime
        '
        Me.lblCurrentTime.BackColor = System.Drawing.SystemColors.Control
        Me.lblCurrentTime.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblCurrentTime.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCurrentTime.ForeColor = System.Drawing.Color.Blue
        Me.lblCurrentTime.Location = New System.Drawing.Point(106, 72)
        Me.lblCurrentTime.Name = "lblCurrentTime"
        Me.lblCurrentTime.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblCurrentTime.Size = New System.Drawing.Size(81, 17)
        Me.lblCurrentTime.TabIndex = 7
        Me.lblCurrentTime.Text = "current time"
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.SystemColors.Control
        Me.Label3.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label3.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(6, 72)
        Me.Label3.Name = "Label3"
        Me.Label3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label3.Size = New System.Drawing.Size(99, 33)
        Me.Label3.TabIndex = 6
        Me.Label3.Text = "Panel Time:"
        '
        'lblCurrentDate
        '
        Me.lblCurrentDate.BackColor = System.Drawing.SystemColors.Control
        Me.lblCurrentDate.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblCurrentDate.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCurrentDate.ForeColor = System.Drawing.Color.Blue
        Me.lblCurrentDate.Location = New System.Drawing.Point(106, 32)
        Me.lblCurrentDate.Name = "lblCurrentDate"
        Me.lblCurrentDate.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblCurrentDate.Size = New System.Drawing.Size(81, 17)
        Me.lblCurrentDate.TabIndex = 5
        Me.lblCurrentDate.Text = "current date"
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label1.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(6, 32)
        Me.Label1.Name = "Label1"
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1.Size = New System.Drawing.Size(99, 33)
        Me.Label1.TabIndex = 4
        Me.Label1.Text = "Panel Date:"
        '
        'fraSystemDateTime
        '
        Me.fraSystemDateTime.BackColor = System.Drawing.SystemColors.Control
        Me.fraSystemDateTime.Controls.Add(Me.Calendar1)
        Me.fraSystemDateTime.Controls.Add(Me.txtCurrentSystemTime)
        Me.fraSystemDateTime.Controls.Add(Me.Label2)
        Me.fraSystemDateTime.Controls.Add(Me.Label4)
        Me.fraSystemDateTime.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraSystemDateTime.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraSystemDateTime.Location = New System.Drawing.Point(8, 16)
        Me.fraSystemDateTime.Name = "fraSystemDateTime"
        Me.fraSystemDateTime.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fraSystemDateTime.Size = New System.Drawing.Size(290, 262)
        Me.fraSystemDateTime.TabIndex = 8
        Me.fraSystemDateTime.TabStop = False
        Me.fraSystemDateTime.Text = "System Date/Time"
        '
        'Calendar1
        '
        Me.Calendar1.Day_Renamed = 17
        Me.Calendar1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Calendar1.Location = New System.Drawing.Point(8, 24)
        Me.Calendar1.Month_Renamed = 6
        Me.Calendar1.Name = "Calendar1"
        Me.Calendar1.Size = New System.Drawing.Size(273, 193)
        Me.Calendar1.TabIndex = 11
        Me.Calendar1.Value = New Date(2008, 6, 17, 0, 0, 0, 0)
        Me.Calendar1.Year_Renamed = 2008
        '
        'txtCurrentSystemTime
        '
        Me.txtCurrentSystemTime.AcceptsReturn = True
        Me.txtCurrentSystemTime.BackColor = System.Drawing.SystemColors.Window
        Me.txtCurrentSystemTime.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtCurrentSystemTime.Enabled = False
        Me.txtCurrentSystemTime.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCurrentSystemTime.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtCurrentSystemTime.Location = New System.Drawing.Point(128, 224)
        Me.txtCurrentSystemTime.MaxLength = 0
        Me.txtCurrentSystemTime.Name = "txtCurrentSystemTime"
        Me.txtCurrentSystemTime.ReadOnly = True
        Me.txtCurrentSystemTime.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtCurrentSystemTime.Size = New System.Drawing.Size(129, 20)
        Me.txtCurrentSystemTime.TabIndex = 10
        Me.txtCurrentSystemTime.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(8, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label2.Size = New System.Drawing.Size(145, 25)
        Me.Label2.TabIndex = 12
        Me.Label2.Text = "System Date/Time"
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.SystemColors.Control
        Me.Label4.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label4.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label4.Location = New System.Drawing.Point(24, 224)
        Me.Label4.Name = "Label4"
        Me.Label4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label4.Size = New System.Drawing.Size(97, 33)
        Me.Label4.TabIndex = 9
        Me.Label4.Text = "Current Time:"
        '
        'frmDateTime
        '
        Me.AcceptButton = Me.cmdCancel
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(532, 302)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.fraCurrent)
        Me.Controls.Add(Me.fraSystemDateTime)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(242, 172)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmDateTime"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Set Panel Date/Time"
        Me.fraCurrent.ResumeLayout(False)
        Me.fraSystemDateTime.ResumeLayout(False)
        Me.fraSystemDateTime.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
#End Region

    Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
        FormsCollection.FormsList.Remove(Me)
        If Disposing Then
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(Disposing)
    End Sub

#Region "Control Creation"
#End Region
End Class
