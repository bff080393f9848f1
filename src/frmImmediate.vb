' A debug log window: DebugPrint stores each message in two collections, but only while the form
' is visible. mCol feeds the text box and is emptied by Clear; mDump keeps every message since
' Load and is written to immediate.log by Dump, or on close while still visible. Load must run
' before DebugPrint, because the collections only exist from then on.
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6

Friend Class frmImmediate

#Region "Upgrade Support "
    Private Shared m_vb6FormDefInstance As frmImmediate
    Private Shared m_InitializingDefInstance As Boolean
    Public Shared Property DefInstance() As frmImmediate
        Get
            ' A new form is created when none exists or the last one was disposed, so a closed
            ' window comes back fresh and empty.
            If m_vb6FormDefInstance Is Nothing OrElse m_vb6FormDefInstance.IsDisposed Then
                m_InitializingDefInstance = True
                m_vb6FormDefInstance = New frmImmediate()
                m_InitializingDefInstance = False
            End If
            DefInstance = m_vb6FormDefInstance
        End Get
        Set
            m_vb6FormDefInstance = Value
        End Set
    End Property
#End Region

    Private mCol As Collection
    Private mDump As Collection

    Private Sub cmdDump_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdDump.Click

        Dim i As Short
        Dim n As Integer
        Dim u As Integer
        Dim strFile As String

        ' Errors are skipped, so Kill on a missing log file has no effect, and Append then starts
        ' with an empty file.
        On Error Resume Next

        strFile = VB6.GetPath() & "\immediate.log"

        i = FreeFile

        'Delete file if exist
        Kill(strFile)

        'Open file
        FileOpen(i, strFile, OpenMode.Append)

        'Add header
        PrintLine(i, "START SESSION, " & Now & vbCrLf)

        'Write file
        u = mDump.Count

        ' Collection indexes start at 1; with no messages only the header line is written.
        For n = 1 To (u)
            PrintLine(i, mDump.Item(n))
        Next n

        'Close file
        FileClose(i)

    End Sub

    Private Sub frmImmediate_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

        Dim oObjFont As New RPSFont.clsFont
        oObjFont.SetFont(Me.Controls)

        'Add collection
        mCol = New Collection
        mDump = New Collection

    End Sub
    ''' <summary>
    ''' The log is written only if the window is still visible when it closes.
    ''' </summary>
    Private Sub frmImmediate_Closed(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Closed

        On Error Resume Next

        'If debug is visible, write the log
        If Me.Visible = True Then cmdDump_Click(cmdDump, New System.EventArgs())

        'Dereference object
        mCol = Nothing
        mDump = Nothing

        'Dereference object
        If FormsCollection.FormsList.Count <> 0 And FormsCollection.FormsList.Contains(Me) Then FormsCollection.FormsList.Remove(Me)

    End Sub
    Private Sub frmImmediate_Resize(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Resize
        On Error Resume Next

        txtDebug.Width = VB6.TwipsToPixelsX(VB6.PixelsToTwipsX(Width) - 330)
        txtDebug.Height = VB6.TwipsToPixelsY(VB6.PixelsToTwipsY(Height) - 1100)
        ' Both buttons stay anchored to the bottom right, and cmdDump sits 210 twips to the left
        ' of cmdClear.
        cmdClear.Left = VB6.TwipsToPixelsX(VB6.PixelsToTwipsX(Width) - VB6.PixelsToTwipsX(cmdClear.Width) - 210)
        cmdClear.Top = VB6.TwipsToPixelsY(VB6.PixelsToTwipsY(Height) - VB6.PixelsToTwipsY(cmdClear.Height) - 500)
        cmdDump.Left = VB6.TwipsToPixelsX(VB6.PixelsToTwipsX(cmdClear.Left) - VB6.PixelsToTwipsX(cmdDump.Width) - 210)
        cmdDump.Top = cmdClear.Top
    End Sub

    Private Sub cmdClear_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdClear.Click

        'Clean text box
        On Error Resume Next
        txtDebug.Text = ""

        ' Only mCol is emptied, so cleared messages still go into the next dump.
        While mCol.Count > 0
            mCol.Remove(1)
        End While

    End Sub

    Public Sub DebugPrint(ByRef DebugMsg As Object)

        'If debug is visible then
        On Error Resume Next

        ' Messages sent while the window is hidden are dropped, not queued.
        If Me.Visible = True Then
            mCol.Add(DebugMsg)
            mDump.Add(DebugMsg)

            If chkShow.CheckState = System.Windows.Forms.CheckState.Checked Then
                ' DoEvents lets the form repaint before the text box is rebuilt with the latest
                ' 100 lines.
                System.Windows.Forms.Application.DoEvents()
                DebugRefresh(100)
            End If
        End If

    End Sub

    Private Sub DebugRefresh(Optional ByRef lTotal As Integer = -1)

        Dim l1, l2, ltot As Integer
        Dim sText As String = ""

        On Error Resume Next
        ltot = mCol.Count

        'Rewrite
        If lTotal = -1 Then
            l1 = 1
        Else
            l1 = ltot - lTotal + 1
            If l1 < 1 Then l1 = 1
        End If

        For l2 = l1 To ltot
            sText = sText & mCol.Item(l2) & vbCrLf
        Next l2
        txtDebug.Text = sText

        ' Moving the caret to the end scrolls the box to the newest line.
        txtDebug.SelectionStart = Len(txtDebug.Text)

    End Sub
End Class
