<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDartSock
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmDartSock))
        Me.AxUdpComm = New AxDartSock.AxUdp()
        CType(Me.AxUdpComm, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'AxUdpComm
        '
        Me.AxUdpComm.Enabled = True
        Me.AxUdpComm.Location = New System.Drawing.Point(0, 0)
        Me.AxUdpComm.Name = "AxUdpComm"
        Me.AxUdpComm.OcxState = CType(resources.GetObject("AxUdpComm.OcxState"), System.Windows.Forms.AxHost.State)
        Me.AxUdpComm.Size = New System.Drawing.Size(28, 28)
        Me.AxUdpComm.TabIndex = 0
        '
        'frmDartSock
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(292, 273)
        Me.Controls.Add(Me.AxUdpComm)
        Me.Name = "frmDartSock"
        Me.Text = "DartSockWrapper"
        CType(Me.AxUdpComm, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
End Class
