Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Partial Friend Class frmDiag
#Region "Inheritance"
    Inherits System.Windows.Forms.Form
#End Region
#Region "Methods"

    ''*************************************************************************************************
    ''* Name:        ResponseReceived
    ''* Inputs:      msg = clsMessage; the message that is being passed back.
    ''* Results:     none.
    ''* Description: Callback method that is called from the communication form. It passes the data
    ''*              back as an array of bytes, which is scanned and used to update the display.
    ''*************************************************************************************************
    Public Sub ResponseReceived(ByRef msg As clsMessage)

        Dim bCAlarmError, bCError, bKeepAlive As Boolean
        Dim i, n() As Object
        Dim z, y As Short
        Dim cThisAreaStatus As clsPanelMsg
        Dim cMsg As clsMessage
        Dim szText As String
        Dim iErrorNumber, j As Integer
        On Error GoTo Errorhandler
        ' first check that this message is intended for this form; if not, return
        If msg.OwnerName <> Me.Name Or Not m_bLoaded Then
            Exit Sub
        End If
        DebugPrint("Callback to " & Me.Name)
        i = msg.Data
        ' check that something is in the variant.
        If IsNothing(i) Then
            ' communications error; we have no response; raise the error
            Err.Raise(vbObjectError + 5001)
        End If
        ' see if we have a communications error NAK
        If Not (i(14) = ECommands.cmdNAK And i(16) = resModForak) Then
            ' check if the command was an ack
            If i(14) <> ECommands.cmdAck Then
                ' ignore all responses other than NAKs, ACKs or responses
                ' else raise an error
                Err.Raise(vbObjectError + 5007)
            End If
        End If
        ' get the object associated with the GUID
        cThisAreaStatus = GetGUIDObject(msg.ClientGUID)
        ' see if we got this reply from one of the commands we sent
        Select Case msg.Name
            Case "Silence Alarms", "Panel Reset", "Set Chime mode", "Set Arming State"
                ' we did, so refresh the display panels
                If msg.Name = "Set Arming State" Then
                    ' check whether disarmed or armed
                    ' area status.
                    If InStr(cThisAreaStatus.Description, "disarm") > 0 Then
                        MakeCallback("AREA_DISARM")
                    Else
                        MakeCallback("AREA_ARM")
                    End If
                ElseIf msg.Name = "Set Chime mode" Then
                    ' set the chime mode status
                    If InStr(cThisAreaStatus.Description, "Off") > 0 Then
                        MakeCallback("WATCH_MODE_OFF")
                    ElseIf InStr(cThisAreaStatus.Description, "On") > 0 Then
                        ' The label is shown only for this NAK. The WATCH_MODE_ON callback still
                        ' runs either way.
                        If (i(14) = ECommands.cmdNAK And i(16) = resModForak) Then
                            lblchime.Visible = True
                            lblchime.Text = GetMultiString(2024)
                        End If
                        MakeCallback("WATCH_MODE_ON")
                    End If
                ElseIf msg.Name = "Silence Alarms" Then
                    MakeCallback("BELL_SILENCE")
                ElseIf msg.Name = "Panel Reset" Then
                    MakeCallback("SENSOR_RESET")
                End If
                ' always update the list on the first tab on a silence alarms response
                If SSTab1.SelectedIndex = 0 Then
                    iErrorNumber = DisplayAreaStatus()
                    If iErrorNumber <> 0 Then
                        ' raise an error
                        Err.Raise(vbObjectError + 5402)
                    End If
                End If
            Case "Bypass Point", "UnBypass Point"
                If msg.Name = "Bypass Point" Then
                    MakeCallback("ZONE_BYPASS")
                ElseIf msg.Name = "UnBypass Point" Then
                    MakeCallback("ZONE_UNBYPASS")
                End If
                If SSTab1.SelectedIndex = 2 Then
                    ' always update the list on the third tab on a point bypass or unbypass
                    iErrorNumber = DisplayPointsStatus()
                    If iErrorNumber <> 0 Then
                        ' raise an error
                        Err.Raise(vbObjectError + 5410)
                    End If
                End If
            Case "Set Output"
                If InStr(cThisAreaStatus.Description, "Off") > 0 Then
                    MakeCallback("RELAY_RESET")
                ElseIf InStr(cThisAreaStatus.Description, "On") > 0 Then
                    MakeCallback("RELAY_SET")
                End If
                If SSTab1.SelectedIndex = 3 Then
                    ' always update the list on the fourth tab on an output set
                    iErrorNumber = DisplayOutputsStatus()
                    If iErrorNumber <> 0 Then
                        ' raise an error
                        Err.Raise(vbObjectError + 5403)
                    End If
                End If
            Case "Set Factory default"

                If i(14) = ECommands.cmdAck Then
                    ' display message box to tell the user that Factory default is set.
                    MsgBox(GetMultiString(1835), VB.MsgBoxStyle.OkOnly, GetMultiString(1834))
                End If
            Case "Get Version Information"
                ' Each version field is four consecutive elements, and any element written with
                ' fewer than two digits gets a leading "0". z takes the values 26, 30, 34 and 38, so
                ' elements 26 to 41 are read. They are stored as parameters (z - 2) / 4, which
                ' gives 6, 7, 8 and 9.
                z = 26
                Do
                    szText = ""
                    For y = 0 To 3
                        If Len(CStr(i(z + y))) < 2 Then
                            szText = szText & "0" & i(z + y)
                        Else
                            szText = szText & i(z + y)
                        End If
                    Next y
                    gPIF.SetParam(0, 0, CShort((z - 2) / 4), szText)
                    z = z + 4
                Loop Until z > 38
                gPIF.SavePIF(gPIF.Datfile)
                ' Reload the PIF since we replaced it with the new information we got.
                gPIF.LoadPIF(gPIF.Datfile)
        End Select
        ' This runs for every reply, including the command replies handled above, and keys on the
        ' visible tab. 0 is panel, 1 is bus devices, 2 is points, 3 is outputs and 4 is
        ' diagnostics.
        Select Case SSTab1.SelectedIndex
            Case 0 ' panel status
                Select Case msg.Name
                    Case "Request panel status"
                        ' A "Request panel status" reply restarts the count for a new refresh
                        ' cycle. The listed area replies then add to it until it reaches exactly
                        ' 8.
                        panelcount = 0
                        iErrorNumber = ReadPanelStatus(i)
                        If iErrorNumber <> 0 Then
                            Err.Raise(vbObjectError + 5600)
                        End If
                        panelcount = panelcount + 1
                    Case "Get Area Status", "Get Chime Mode Status", "Get Fire And Burg Bell States", "Get Point Bypassed", "Get Point Tampered", "Get Point Troubles", "Get UnAck Point Alarms", "Get WSN Points Low battery"

                        panelcount = panelcount + 1
                        iErrorNumber = ReadAreaStatus(i, msg.Name)
                        If iErrorNumber <> 0 Then
                            Err.Raise(vbObjectError + 5602)
                        End If

                        ' The cycle counts as complete only when the count equals 8. If it passes
                        ' 8 before the next reset, completion is not seen again.
                        If panelcount = 8 Then
                            GoTo CheckAdditionalMsg
                        End If

                End Select
            Case 2 ' points status
                If msg.Name = "Get Point Status" Then
                    ' A "Get Point Status" reply restarts the point cycle. Five point replies
                    ' complete it.
                    pointcount = 0
                    ' ReDim discards the previous contents, so each reply fully replaces its array
                    ' with a copy the same length as the reply. Any element that CByte cannot
                    ' convert raises an error into Errorhandler.
                    ReDim baPointStatus(UBound(i))
                    For z = 0 To UBound(i)
                        baPointStatus(z) = CByte(i(z))
                    Next
                    pointcount = pointcount + 1
                ElseIf msg.Name = "Get Point Electrical Status" Then
                    ReDim baPointEStatus(UBound(i))
                    For z = 0 To UBound(i)
                        baPointEStatus(z) = CByte(i(z))
                    Next
                    pointcount = pointcount + 1

                ElseIf msg.Name = "Get WSN Point Battery Status" Then
                    ReDim baPointBStatus(UBound(i))
                    For z = 0 To UBound(i)
                        baPointBStatus(z) = CByte(i(z))
                    Next
                    pointcount = pointcount + 1

                ElseIf msg.Name = "Get WSN Point Trouble Status" Then
                    ReDim baPointTStatus(UBound(i))
                    For z = 0 To UBound(i)
                        baPointTStatus(z) = CByte(i(z))
                    Next
                    pointcount = pointcount + 1
                ElseIf msg.Name = "Get WSN Point Ext Power Status" Then
                    ReDim baPointEPStatus(UBound(i))
                    For z = 0 To UBound(i)
                        baPointEPStatus(z) = CByte(i(z))
                    Next
                    pointcount = pointcount + 1
                End If
                ' The points display is re-read after every reply on this tab, not only after the
                ' last one. Val returns 0 if the grid cell does not start with a number.
                iErrorNumber = ReadPointsStatus(Val(vsPointsStat.TextMatrix(0, 1)), msg.Name)
                If iErrorNumber <> 0 Then
                    ' raise an error
                    Err.Raise(vbObjectError + 5610)
                End If
                ' Auto refresh is enabled and checked only the first time. After that it is left
                ' alone, so a user who unchecks it keeps that choice.
                If chkAutoRefresh.Enabled = False Then
                    chkAutoRefresh.Enabled = True
                    chkAutoRefresh.CheckState = System.Windows.Forms.CheckState.Checked
                End If
                If pointcount = 5 Then
                    GoTo CheckAdditionalMsg
                End If
            Case 3 ' outputs status
                Select Case msg.Name
                    Case "Get Output Battery State"
                        ' A "Get Output Battery State" reply restarts the output cycle. Five
                        ' output replies complete it, or four when the panel's revision gets no
                        ' low signal request.
                        outputcount = 0
                        ReDim baOutputsBstate(UBound(i))
                        For z = 0 To UBound(i)
                            baOutputsBstate(z) = CByte(i(z))
                        Next
                        outputcount = outputcount + 1
                    Case "Get Output Ext Pwr Status"
                        ReDim baOutputsEPstate(UBound(i))
                        For z = 0 To UBound(i)
                            baOutputsEPstate(z) = CByte(i(z))
                        Next
                        outputcount = outputcount + 1
                    Case "Get Output State"
                        ReDim baOutputsstate(UBound(i))
                        For z = 0 To UBound(i)
                            baOutputsstate(z) = CByte(i(z))
                        Next
                        outputcount = outputcount + 1
                    Case "Get Output Status"
                        ReDim baOutputsstatus(UBound(i))
                        For z = 0 To UBound(i)
                            baOutputsstatus(z) = CByte(i(z))
                        Next
                        outputcount = outputcount + 1
                        ' The outputs display is re-read only on this reply, whatever the count
                        ' has reached.
                        iErrorNumber = ReadOutputsStatus()
                        If iErrorNumber <> 0 Then
                            Err.Raise(vbObjectError + 5603)
                        End If
                    Case "Get Output Low Signal Strength Status"
                        ReDim baOutputsLowSignalstatus(UBound(i))
                        For z = 0 To UBound(i)
                            baOutputsLowSignalstatus(z) = CByte(i(z))
                        Next
                        outputcount = outputcount + 1
                End Select
                If chkAutoRefresh.Enabled = False Then
                    chkAutoRefresh.Enabled = True
                    chkAutoRefresh.CheckState = System.Windows.Forms.CheckState.Checked
                End If
                If outputcount = 5 OrElse (outputcount = 4 AndAlso CheckRevisionSupports(gPnlRevision) <> 0) Then
                    GoTo CheckAdditionalMsg
                End If
            Case 1 ' SDI status
                Select Case msg.Name
                    Case "Get Control Center status"
                        ' A "Get Control Center status" reply restarts the bus device cycle, and
                        ' four replies complete it.
                        sdicount = 0
                        ReDim baSDICCStatus(UBound(i))
                        For z = 0 To UBound(i)
                            baSDICCStatus(z) = CByte(i(z))
                        Next
                        sdicount = sdicount + 1
                    Case "Get Wired Point Exp Status"
                        ReDim baDetailedSDIWPStatus(UBound(i))
                        For z = 0 To UBound(i)
                            baDetailedSDIWPStatus(z) = CByte(i(z))
                        Next
                        sdicount = sdicount + 1
                    Case "Get WSN Hub Status"
                        ReDim baSDIWSStatus(UBound(i))
                        For z = 0 To UBound(i)
                            baSDIWSStatus(z) = CByte(i(z))
                        Next
                        sdicount = sdicount + 1
                    Case "Get Control Center Speaker Supervision Status"
                        ReDim baDetailedSDISStatus(UBound(i))
                        For z = 0 To UBound(i)
                            baDetailedSDISStatus(z) = CByte(i(z))
                        Next
                        sdicount = sdicount + 1
                        ' The bus device display is re-read only on this reply.
                        iErrorNumber = ReadSDIStatus()
                        If iErrorNumber <> 0 Then
                            Err.Raise(vbObjectError + 5606)
                        End If

                End Select
                If chkAutoRefresh.Enabled = False Then
                    chkAutoRefresh.Enabled = True
                    chkAutoRefresh.CheckState = System.Windows.Forms.CheckState.Checked
                End If
                If sdicount = 4 Then
                    GoTo CheckAdditionalMsg
                End If
            Case 4 ' diagnostics
                ' store the byte array and the message structure in a diaglogentry
                Select Case msg.Name
                    Case "Get Flag Status"
                        iErrorNumber = ReadFlagStatus(i)
                        If iErrorNumber <> 0 Then
                            Err.Raise(vbObjectError + 5600)
                        End If
                    Case "Read Microprocessor ID Code"
                        DebugPrint("Microprocessor ID Code: " & DebugConvert(i))
                        AddIntDiagLogEntry(GetMultiString(1898), i)

                    Case "Get Internal Diagnostics"
                        Dim intCount As Integer = 1
                        Dim arrList As New ArrayList
                        ' Internal diagnostics log entry start from 22 until before checksum and the 2 bytes before the checksum
                        For j = 22 To UBound(i) - 2
                            If i(j) = "00" Then
                                If arrList.Count > 0 Then
                                    ReDim n(0 To arrList.Count - 1)
                                    arrList.CopyTo(n)
                                    If intCount = 1 Then
                                        DebugPrint("Internal Diagnostics Data: " & DebugConvert(n))
                                        AddIntDiagLogEntry(GetMultiString(1899), n, True, True) ' Internal Diagnostics Data
                                    Else
                                        DebugPrint(DebugConvert(n))
                                        AddIntDiagLogEntry("", n, True) ' Internal Diagnostics Data
                                    End If
                                    ' recreate the arraylist to collect other diag entry (internal and external) data
                                    arrList = Nothing
                                    arrList = New ArrayList
                                    intCount += 1
                                End If
                            Else
                                If i(j).ToString = "FF" Then
                                    Exit For
                                Else
                                    arrList.Add(i(j).ToString)
                                End If
                            End If
                        Next j
                End Select
                If chkAutoRefresh.Enabled = False Then
                    chkAutoRefresh.Enabled = True
                    chkAutoRefresh.CheckState = System.Windows.Forms.CheckState.Checked
                End If
                ' Every reply on the diagnostics tab is treated as a complete update, so the queue
                ' check below is skipped.
                GoTo CheckAdditionalMsg
        End Select
        ' check the queue; if the first message is not a keep alive, don't test
        ' else look for a keep alive command and try another one, if we are already populated
        If Not FQueue Is Nothing Then
            With FQueue
                cMsg = .FirstQueuedMsg
                ' if cMsg is nothing, we have no messages
                If Not cMsg Is Nothing Then
                    If (cMsg.Name = "Keep Alive") Then
                        bKeepAlive = True
                    End If
                Else
                    ' we have nothing in the queue, so OK to do more.
                    bKeepAlive = True
                End If
            End With
        End If

Finished:
        ' Errors during cleanup are ignored so they cannot re-enter Errorhandler.
        On Error Resume Next
        cMsg = Nothing
        cThisAreaStatus = Nothing
        ' An alarm error takes priority over a communications error, and either one takes priority
        ' over the title reset.
        If bCAlarmError Then
            cmdGetCurrent_Click(cmdGetCurrent, New System.EventArgs())
        ElseIf bCError Then
            Call Disconnect(0, 48, 5)
        ElseIf bKeepAlive Then
            Me.Text = GetMultiString(172)    ' Diagnostics
        End If
        Exit Sub
CheckAdditionalMsg:
        bKeepAlive = True
        ' Seconds on the system clock, which go on past midnight.
        gLastDiagUpdate = DateTime.Now.Ticks / TimeSpan.TicksPerSecond
        GoTo Finished
Errorhandler:
        ' Only the five status-reading errors lead to a fresh status request. Every other error
        ' number, including the refresh errors 5402, 5410 and 5403 and the 5001 and 5007 reply
        ' errors, takes the disconnect path in Finished.
        If (Err.Number = vbObjectError + 5600 Or Err.Number = vbObjectError + 5602 Or Err.Number = vbObjectError + 5610 Or Err.Number = vbObjectError + 5603 Or Err.Number = vbObjectError + 5606) Then
            bCAlarmError = True
        Else
            lErrNumber = Err.Number
            bCError = True
        End If
        With gErrObj
            .Add(Err.Number.ToString, "", "", 0, Today, TimeOfDay, -1, mcMODULE_NAME, "ResponseReceived()", "", 0, "", "", gWarningLevel, "")
            .AddlText = ""
            .LogError()
            .Clear()
        End With
        ' Resume Finished clears the error state before the cleanup runs.
        Resume Finished
        Resume

    End Sub
#End Region
End Class
