' Handles the diagnostics dialog's Send Changes, Factory Default and refresh actions, and sizes
' the grid columns. The send button picks a sender by the selected tab. Each sender returns 0 or
' an error number, and the caller turns any nonzero result into its own raised error, which is
' logged through gErrObj. GetCurrentInfo refreshes the selected tab through FQueue and disconnects
' if that refresh fails. Each routine uses On Error GoTo with a cleanup label that both the normal
' path and Resume pass through.
Option Strict Off
Option Explicit On

Imports Microsoft.VisualBasic.Compatibility.VB6

Partial Friend Class frmDiag
	Inherits System.Windows.Forms.Form

	''' <summary>
	''' A dirty cell is sent with its flag's number as the flag index, not with the cell's position:
	''' its parameter's position on the first page (1 to 19), 19 more on the second (20 to 38).
	''' </summary>
	Private Function SendFlagStatus() As Integer

        '************************************************************************************************
        '   ROUTINE:    SendFlagStatus()
        '
        '   DATE:       2/29/04
        '
        '   PURPOSE:    Sends the changed internal flags to the EZ200, based on the changes user did
        '               to the dialog.
        '
        '   INPUT:      The user changes to the diagostic parameters
        '
        '   RETURNS:    0 on success, otherwise the error number
        '
        '   CALLED BY:  cmdSendChanges_Click
        '************************************************************************************************
        Dim DPage As New clsDiagPage
        Dim DParam As New clsDiagParam
        Dim DCell As clsDiagCell
        Dim lDPrmCount As Integer
        Dim lDCellCount As Integer
        Dim lValue As Integer
        Dim UB2 As Short
        Dim UB3 As Short

        On Error GoTo ErrHandler

        ' On each page the loop counter is also the flag index, so the parameters' order in
        ' DiagParams decides which flag each cell sets.
        DPage = DPages.Item("Internalflags1")
        lDPrmCount = DPage.DiagParams.Count
        For lDCellCount = 1 To lDPrmCount
            DParam = DPage.DiagParams.Item(lDCellCount)
            If DParam.Dirty Then
                Select Case DParam.Key
                    ' Only dirty parameters whose key is in this list are sent. A dirty parameter
                    ' with any other key falls to Case Else, and its cells stay dirty.
                    Case "obdebugmsgs", "rpsdebugmsgs", "kprcfgmsgs", "hublogerror", "dtmfmsgs", "eeprom", "qcancelmsgs", "hubmissmsgs", "obsessreqmsgs", "wsnpollmsgs", "ptexpmsgs", "rstcnfgmsgs", "respdrvrmsgs", "hubtrblmsgs", "ptmngrmsgs", "armtaskmsgs", "tstbtnmsgs", "ffmsgs", "kfaddmsgs"
                        UB2 = DParam.DiagCells.Count
                        For UB3 = 1 To UB2
                            DCell = DParam.DiagCells.Item(UB3)
                            With DCell
                                If .Dirty Then
                                    ' A nonzero result raises 5929 before this cell is reset. The
                                    ' failing cell stays dirty, and the cells after it, including
                                    ' the whole second page, are not sent.
                                    lValue = modEZDiagFunctions.SetEZInternalFlags(.Value, lDCellCount, Me, 5, False)
                                    If lValue Then
                                        Err.Raise(vbObjectError + 5929, , , , )
                                    End If

                                    ' The cell is cleared only after a successful send, so a later
                                    ' call does not send it again. Only the cell's flag is reset;
                                    ' DParam.Dirty is left as it was.
                                    .Dirty = False
                                    .Value = ""
                                    .DisplayValue = "---"
                                End If
                            End With
                        Next UB3
                    Case Else
                End Select
            End If
        Next lDCellCount

        DPage = DPages.Item("Internalflags2")
        lDPrmCount = DPage.DiagParams.Count
        For lDCellCount = 1 To lDPrmCount
            DParam = DPage.DiagParams.Item(lDCellCount)
            If DParam.Dirty Then
                Select Case DParam.Key
                    Case "pttstdmsgs", "initmsgs", "hubreplmsgs", "pifchngmsgs", "statemngrmsgs", "opledmsgs", "redgrnledmsgs", "timemsgs", "eventmsgs", "debugstatus", "shwhbtrbls", "strdtmfdgt", "alwyson", "assrttxt", "phnrps", "netcom", "future8", "future9", "future10"
                        UB2 = DParam.DiagCells.Count
                        For UB3 = 1 To UB2
                            DCell = DParam.DiagCells.Item(UB3)
                            With DCell
                                If .Dirty Then
                                    ' The second page repeats the first page's loop with the
                                    ' offset added, so its 3rd parameter goes out as flag 22.
                                    lValue = modEZDiagFunctions.SetEZInternalFlags(.Value, lDCellCount + 19, Me, 5, False)
                                    If lValue Then
                                        Err.Raise(vbObjectError + 5929, , , , )
                                    End If

                                    .Dirty = False
                                    .Value = ""
                                    .DisplayValue = "---"
                                End If
                            End With
                        Next UB3
                    Case Else
                End Select
            End If
        Next lDCellCount

        '--- cleanup

ExitRoutine:
        ' Both success and Resume reach this point. On success the return value is never assigned,
        ' so it stays at its default of 0.
        On Error Resume Next
        DCell = Nothing
        DParam = Nothing
        DPage = Nothing
        Exit Function

ErrHandler:
        ' Any error ends the whole send. The caller turns this nonzero value into error 5818.
        SendFlagStatus = Err.Number
        With gErrObj
            .Add(Err.Number.ToString, "", "", , , , , mcMODULE_NAME, "SendFlagStatus")
            .AddlText = ""
            .LogError()
        End With

        Resume ExitRoutine

    End Function

	Private Sub cmdFactorydefault_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdFactorydefault.Click
        Dim response As Short
        Dim pMe As Object
        Dim i As Short
        Dim lValue As Integer

        On Error GoTo ErrHandler
        ' The factory default runs only when the user answers Yes; No does nothing.
        response = MsgBox(GetMultiString(1840), MsgBoxStyle.YesNo, GetMultiString(1834))
        If response = vbYes Then    ' User chose Yes.
            pMe = Me
            i = 5
            lValue = modExecFunctions.SMFactorydefault(pMe, i, False)
            ' The raised error is logged by the error handler below.
            If lValue Then
                ' This is raised only when SMFactorydefault returns nonzero, and the handler
                ' clears gErrObj after logging.
                Err.Raise(vbObjectError + 25016, , , , )
            End If
        Else    ' User chose No.
        End If

ExitRoutine:
        Exit Sub

ErrHandler:
        With gErrObj
            .Add(Err.Number.ToString, "", "", , , , , mcMODULE_NAME, "cmdFactorydefault_Click()")
            .AddlText = ""
            .LogError()
            .Clear()
        End With

        Resume ExitRoutine

    End Sub
	
	Private Sub cmdSendChanges_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSendChanges.Click

        '************************************************************************************************
        '   ROUTINE:    cmdSendChanges_Click()
        '
        '   DATE:       2/29/04
        '
        '   PURPOSE:    Sends necessary commands to the EZ200, based on the changes user did
        '               to the dialog.
        '
        '   INPUT:      The user changes to the diagostic parameters
        '************************************************************************************************
        Dim lValue As Integer

        On Error GoTo ErrHandler
        ' The title is changed before sending. On a tab not listed below nothing is sent, but the
        ' cleanup still runs.
        Me.Text = GetMultiString(483)
        Select Case Me.SSTab1.SelectedIndex
            Case eTabNames.tabPanel
                lValue = SendAreaStatus()
                If lValue Then
                    Err.Raise(vbObjectError + 5802, , , , )
                End If
            Case eTabNames.tabPoints
                lValue = SendPointStatus()
                If lValue Then
                    Err.Raise(vbObjectError + 5810, , , , )
                End If
            Case eTabNames.tabOutputs
                lValue = SendOutputsStatus()
                If lValue Then
                    Err.Raise(vbObjectError + 5803, , , , )
                End If
            Case eTabNames.tabIntflags
                lValue = SendFlagStatus()
                If lValue Then
                    Err.Raise(vbObjectError + 5818, , , , )
                End If
        End Select

        '--- cleanup                            ======================================================

ExitRoutine:
        On Error Resume Next

        ' This runs after an error as well as after success, so the button is hidden and auto
        ' refresh is checked again even when the send failed.
        Me.cmdSendChanges.Visible = False
        Me.chkAutoRefresh.CheckState = System.Windows.Forms.CheckState.Checked

        Exit Sub

ErrHandler:
        With gErrObj
            .Add(Err.Number.ToString, "", "", , , , , mcMODULE_NAME, "cmdSendChanges_Click()")
            .AddlText = ""
            .LogError()
            .Clear()
        End With

        Resume ExitRoutine

    End Sub
	
	Public Function GetCurrentInfo(ByVal bUserRequest As Boolean) As Integer

        '************************************************************************************************
        '   ROUTINE:    GetCurrentInfo()
        '
        '   DATE:       11/24/03
        '
        '   PURPOSE:    Gets the diag information from the EZ200
        '
        '   INPUT:      bUserRequest - True when the user asked for the refresh
        '
        '   RETURNS:    0 on success, otherwise the error number
        '
        '   CALLED BY:  tmrWatchDog - timer event
        '************************************************************************************************

        Dim lValue As Integer

        On Error GoTo ErrHandler

        Me.lblchime.Visible = False
        If Not (gCommControl Is Nothing) Then

            ' Losing the connection raises 5001 while lValue is still 0, so the cleanup does not
            ' call Disconnect for it.
            If Not gCommControl.Connected Then
                Err.Raise(vbObjectError + 5001, , , , )
            End If

            If Not FQueue Is Nothing Then

                ' A timer refresh goes ahead only when the queue has no current message. A user
                ' request always goes ahead, and both abort the diag messages waiting in the
                ' queue.
                If bUserRequest Or FQueue.CurrentMessage Is Nothing Then
                    ' am I'm sending a message to the controller (other than -
                    ' the refresh cycle message)?
                    FQueue.AbortQueuedDiagMessages()

                    ' A timer refresh also needs chkAutoRefresh to be enabled. The second argument
                    ' is True for timer calls and False for user requests.
                    If Me.chkAutoRefresh.Enabled Or bUserRequest Then
                        Me.Text = GetMultiString(484)
                        lValue = UpdateDiagnosticTab(Me.SSTab1.SelectedIndex, Not bUserRequest)
                        If lValue Then
                            Err.Raise(vbObjectError + 5204, , , , )
                        End If
                    End If
                End If
            End If
        End If

        ' The handler replaces this with the error number on any failure.
        GetCurrentInfo = 0

        '--- cleanup

ExitRoutine:
        On Error Resume Next
        If lValue Then
            ' lValue keeps UpdateDiagnosticTab's nonzero result through Resume, so only a failed
            ' tab update disconnects. Other errors leave lValue at 0.
            Call Disconnect(0, 48, 5)
        End If
        Exit Function

ErrHandler:
        ' The error number goes into lErrNumber as well as being returned.
        lErrNumber = Err.Number
        GetCurrentInfo = Err.Number
        With gErrObj
            .Add(Err.Number.ToString, "", "", , , , , mcMODULE_NAME, "GetCurrentInfo()")
            .AddlText = ""
            .LogError()
            .Clear()
        End With

        Resume ExitRoutine

    End Function
	
	Private Sub AutoSize(ByRef vsGrid As AxVSFlex8U.AxVSFlexGrid, _
                        ByVal StartCol As Short, _
                        ByVal NofCols As Short)

        '************************************************************************************************
        '   ROUTINE:        AutoSize
        '
        '   DATE:           11-03-98
        '
        '   PURPOSE:        This Routine calculates the pixelwidths of columns in VSFLEX.
        '
        '   PARAMETERS:     vsgrid      :   Name of the actual VsFlex control !
        '                   StartCol    :   COLINDEX of the first AutoSized column
        '                   NofCols     :   the Number of Columns to AutoSize
        '************************************************************************************************

        Dim colindex As Short
        Dim frmWidth As Integer
        Dim FixedWidth As Integer
        Dim ColWidth As Integer

        On Error GoTo ErrHandler

        ' Width of the Fixed Columns
        With vsGrid
            ' This adds up the widths of the columns before StartCol. Those columns keep their
            ' width, and only the next NofCols columns are resized.
            For colindex = 0 To StartCol - 1
                FixedWidth = FixedWidth + .get_ColWidth(colindex)
            Next

            ' Form Width / Ncols
            frmWidth = (PixelsToTwipsX(CDbl(vsGrid.Width)) - FixedWidth - 60) \ NofCols
            ' Each width is rounded down to a multiple of 15 twips: 535 Mod 15 = 10, giving 525.
            ColWidth = frmWidth - (frmWidth Mod 15)

            For colindex = StartCol To (StartCol + NofCols - 1)
                .set_ColWidth(colindex, ColWidth)
            Next

            ' The grid is shrunk to the exact total so the rounding remainder leaves no gap: 525 *
            ' 4 + 900 + 60 = 3060 twips, converted back to pixels.
            .Width = TwipsToPixelsX((ColWidth * NofCols) + FixedWidth + 60)
        End With

ExitRoutine:
        On Error Resume Next
        Exit Sub

ErrHandler:
        With gErrObj
            .Add(Err.Number.ToString, "", "", , , , , mcMODULE_NAME, "AutoSize")
            .AddlText = ""
            .LogError()
            .Clear()
        End With

        Resume ExitRoutine
    End Sub
End Class
