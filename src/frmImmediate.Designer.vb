Partial Friend Class frmImmediate
    Inherits System.Windows.Forms.Form

#Region "Windows Form Designer generated code "
    <System.Diagnostics.DebuggerNonUserCode()>
    Public Sub New()
        MyBase.New()

        FormsCollection.FormsList.Add(Me)
        If m_vb6FormDefInstance Is Nothing Then
            If m_InitializingDefInstance Then
                m_vb6FormDefInstance = Me
            Else
                Try
                    'For the start-up form, the first instance created is the default instance.
                    If System.Reflection.Assembly.GetExecutingAssembly.EntryPoint.DeclaringType Is Me.GetType Then
                        m_vb6FormDefInstance = Me
                    End If
                Catch
                End Try
            End If
        End If
        'This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub
    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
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
    Public WithEvents chkShow As System.Windows.Forms.CheckBox
    Public WithEvents cmdDump As System.Windows.Forms.Button
    Public WithEvents cmdClear As System.Windows.Forms.Button
    Public WithEvents txtDebug As System.Windows.Forms.TextBox
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmImmediate))
        Me.components = New System.ComponentModel.Container()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(components)
        Me.ToolTip1.Active = True
        Me.chkShow = New System.Windows.Forms.CheckBox
        Me.cmdDump = New System.Windows.Forms.Button
        Me.cmdClear = New System.Windows.Forms.Button
        Me.txtDebug = New System.Windows.Forms.TextBox
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual


        Me.Text = "Immediate"
        Me.ClientSize = New System.Drawing.Size(703, 495)
        Me.Location = New System.Drawing.Point(5, 25)
        Me.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular,
           System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Sizable
        Me.ControlBox = True
        Me.Enabled = True
        Me.KeyPreview = False
        Me.MaximizeBox = True
        Me.MinimizeBox = True
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowInTaskbar = True
        Me.HelpButton = False
        Me.WindowState = System.Windows.Forms.FormWindowState.Normal
        Me.Name = "frmImmediate"
        Me.chkShow.Text = "Show"
        Me.chkShow.Size = New System.Drawing.Size(67, 15)
        Me.chkShow.Location = New System.Drawing.Point(8, 470)
        Me.chkShow.TabIndex = 3
        Me.chkShow.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkShow.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular,
           System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkShow.CheckAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.chkShow.BackColor = System.Drawing.SystemColors.Control
        Me.chkShow.CausesValidation = True
        Me.chkShow.Enabled = True
        Me.chkShow.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkShow.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkShow.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkShow.Appearance = System.Windows.Forms.Appearance.Normal
        Me.chkShow.TabStop = True
        Me.chkShow.Visible = True
        Me.chkShow.Name = "chkShow"
        Me.cmdDump.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.cmdDump.Text = "&Dump"
        Me.cmdDump.Size = New System.Drawing.Size(73, 25)
        Me.cmdDump.Location = New System.Drawing.Point(545, 464)
        Me.cmdDump.TabIndex = 2
        Me.cmdDump.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular,
           System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdDump.BackColor = System.Drawing.SystemColors.Control
        Me.cmdDump.CausesValidation = True
        Me.cmdDump.Enabled = True
        Me.cmdDump.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdDump.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdDump.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdDump.TabStop = True
        Me.cmdDump.Name = "cmdDump"
        Me.cmdClear.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.cmdClear.Text = "&Clear"
        Me.cmdClear.Size = New System.Drawing.Size(73, 25)
        Me.cmdClear.Location = New System.Drawing.Point(624, 464)
        Me.cmdClear.TabIndex = 1
        Me.cmdClear.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular,
           System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdClear.BackColor = System.Drawing.SystemColors.Control
        Me.cmdClear.CausesValidation = True
        Me.cmdClear.Enabled = True
        Me.cmdClear.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdClear.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdClear.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdClear.TabStop = True
        Me.cmdClear.Name = "cmdClear"
        Me.txtDebug.AutoSize = False
        Me.txtDebug.Size = New System.Drawing.Size(689, 449)
        Me.txtDebug.Location = New System.Drawing.Point(8, 8)
        Me.txtDebug.ReadOnly = True
        Me.txtDebug.Multiline = True
        Me.txtDebug.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txtDebug.WordWrap = False
        Me.txtDebug.TabIndex = 0
        Me.txtDebug.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular,
           System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDebug.AcceptsReturn = True
        Me.txtDebug.TextAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me.txtDebug.BackColor = System.Drawing.SystemColors.Window
        Me.txtDebug.CausesValidation = True
        Me.txtDebug.Enabled = True
        Me.txtDebug.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtDebug.HideSelection = True
        Me.txtDebug.MaxLength = 0
        Me.txtDebug.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtDebug.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtDebug.TabStop = True
        Me.txtDebug.Visible = True
        Me.txtDebug.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.txtDebug.Name = "txtDebug"
        Me.Controls.Add(chkShow)
        Me.Controls.Add(cmdDump)
        Me.Controls.Add(cmdClear)
        Me.Controls.Add(txtDebug)
    End Sub
#End Region
End Class
