Option Strict Off
Option Explicit On
Module modICMP

    '########################################################################################
    '# Function: Sends an Ping message.
    '########################################################################################

    Private Structure HOSTENT
        ''' <summary>
        ''' Pointers are held as Integer, so this layout matches the native structure only where
        ''' pointers are 4 bytes. It is filled by copying over the memory returned by gethostbyname.
        ''' </summary>
        Dim h_name As Integer
        Dim h_aliases As Integer
        Dim h_addrtype As Short
        Dim h_length As Short
        Dim h_addr_list As Integer
    End Structure

    Public Structure IP_OPTION_INFORMATION
        Dim Ttl As Byte 'Time To Live (used for traceroute)
        Dim Tos As Byte 'Type Of Service (usually 0)
        Dim Flags As Byte 'IP header flags (usually 0)
        Dim OptionsSize As Byte 'Size of options data (usually 0, max 40)
        Dim OptionsData As IntPtr  'Options data buffer
    End Structure

    ''' <summary>
    ''' The fixed 250-character Data field gives the reply buffer space after the fixed fields for
    ''' the echoed payload.
    ''' </summary>
    Public Structure IP_ECHO_REPLY
        Dim Address As Integer 'Replying address
        Dim Status As Integer 'Reply IP_STATUS
        Dim RoundTripTime As Integer 'RTT in milliseconds
        Dim DataSize As Short 'Reply data size in bytes
        Dim Reserved As Short 'Reserved for system use
        Dim DataPtr As IntPtr 'Pointer to the reply data
        Dim Options As IP_OPTION_INFORMATION 'Reply options
        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValTStr, SizeConst:=250)> Public Data As String 'Reply data
    End Structure

    ''' <summary>
    ''' Receives the 4 address bytes as they lie in memory. Byte4 gets the first byte, which in
    ''' network byte order is the first octet.
    ''' </summary>
    Private Structure Inet_Address
        <VBFixedString(1), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValTStr, SizeConst:=1)> Public Byte4 As String
        <VBFixedString(1), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValTStr, SizeConst:=1)> Public Byte3 As String
        <VBFixedString(1), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValTStr, SizeConst:=1)> Public Byte2 As String
        <VBFixedString(1), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValTStr, SizeConst:=1)> Public Byte1 As String
    End Structure

    ' inet_addr, GetHostByName, IcmpCreateFile, IcmpSendEcho and IcmpCloseHandle come from the
    ' stubs' Win32.Wsock32 and Win32.Icmp modules. inet_addr returns -1 when the text is not a
    ' dotted address, which is how a host name is told apart from an IP; IcmpSendEcho returns the
    ' number of replies received, so zero means no reply.

    ''' <summary>
    ''' Maps an IP_STATUS code to localized text. Codes not listed here leave the result as Nothing.
    ''' </summary>
    Private Function vbGetRCode(ByVal lStatus As Integer) As String
        '########################################################################################
        '# Function: Convert a specific status code to clear text.
        '########################################################################################

        Select Case lStatus
            Case 0
                vbGetRCode = GetMultiString(1459)
            Case 11001
                vbGetRCode = GetMultiString(1460)
            Case 11002
                vbGetRCode = GetMultiString(1461)
            Case 11003
                vbGetRCode = GetMultiString(1462)
            Case 11004
                vbGetRCode = GetMultiString(1463)
            Case 11005
                vbGetRCode = GetMultiString(1464)
            Case 11006
                vbGetRCode = GetMultiString(1465)
            Case 11007
                vbGetRCode = GetMultiString(1466)
            Case 11008
                vbGetRCode = GetMultiString(1467)
            Case 11009
                vbGetRCode = GetMultiString(1468)
            Case 11010
                vbGetRCode = GetMultiString(1469)
            Case 11011
                vbGetRCode = GetMultiString(1470)
            Case 11012
                vbGetRCode = GetMultiString(1471)
            Case 11013
                vbGetRCode = GetMultiString(1472)
            Case 11014
                vbGetRCode = GetMultiString(1473)
            Case 11015
                vbGetRCode = GetMultiString(1474)
            Case 11016
                vbGetRCode = GetMultiString(1475)
            Case 11017
                vbGetRCode = GetMultiString(1476)
            Case 11018
                vbGetRCode = GetMultiString(1477)
            Case 11019
                vbGetRCode = GetMultiString(1478)
            Case 11020
                vbGetRCode = GetMultiString(1479)
            Case 11021
                vbGetRCode = GetMultiString(1480)
            Case 11022
                vbGetRCode = GetMultiString(1481)
            Case 11050
                vbGetRCode = GetMultiString(1482)
        End Select

    End Function

    ''' <summary>
    ''' TimeOut is given in seconds and is converted in place when the milliseconds fit a Short,
    ''' so the caller's variable changes.
    ''' When a host name is passed, sIpAddr is replaced by the resolved dotted address. Status
    ''' always receives the outcome text.
    ''' </summary>
    Public Function SendEcho(ByRef sIpAddr As String, ByRef TTL As Short, ByRef TimeOut As Short, ByRef Status As String) As Integer
        '########################################################################################
        '# Function: Sends an Ping message.
        '########################################################################################


        '########################################################################################
        '# Declarations
        '########################################################################################

        Dim lReturnCode As Integer

        Dim IpOpt As IP_OPTION_INFORMATION
        Dim IpRep As IP_ECHO_REPLY
        Dim HostEnt As HOSTENT

        Dim N_Addr As Inet_Address

        Dim lhSession As Integer
        Dim lDestAddr As Integer
        Dim lTimeOutMs As Integer
        Dim sDataSend As String

        Dim blnOK As Boolean
        Dim lAddr As Integer
        Dim sTempHost As String
        Dim sHost As String

        Dim lAddrList, lAddrPtr, lIPAddress As Integer
        Dim Buffer(128) As Byte


        '########################################################################################
        '# Initialization
        '########################################################################################
        On Error Resume Next

        'Set to successfull
        lReturnCode = 1

        'Set timeout
        lTimeOutMs = TimeOut * 1000
        If lTimeOutMs <= Short.MaxValue Then TimeOut = CShort(lTimeOutMs)

        'Get a handle
        lhSession = IcmpCreateFile()
        ' No handle was opened, so this skips ExitProc and the close call.
        If lhSession = 0 Then
            MsgBox(GetMultiString(1483), MsgBoxStyle.OkOnly, GetMultiString(1484))
            GoTo ExitFunc
        End If

        '########################################################################################
        '# DNS or direct IP ?
        '########################################################################################
        lDestAddr = inet_addr(sIpAddr)
        ' Not a dotted address, so it is resolved as a host name.
        If lDestAddr = -1 Then
            sTempHost = sIpAddr
            ' The name is padded with nulls to 64 characters. For example, "host1" (5 characters)
            ' gets 59 nulls.
            sHost = New String(Chr(0), 64)
            sTempHost = sTempHost & Right(sHost, 64 - Len(sTempHost))
            lAddr = GetHostByName(sTempHost)
            If lAddr = -1 Then
                Status = GetMultiString(1485)
                GoTo ExitProc
            ElseIf lAddr = 0 Then
                Status = GetMultiString(1486)
                GoTo ExitProc
            Else
                ' The stand-in GetHostByName returns the first address itself, in network byte
                ' order, not a HOSTENT pointer to walk; this gives it in its dotted form.
                sIpAddr = New System.Net.IPAddress(lAddr And &HFFFFFFFFL).ToString()

                'Update addr
                lDestAddr = inet_addr(sIpAddr)

            End If
        End If

        '########################################################################################
        '# Send payload
        '########################################################################################
        If lDestAddr <> -1 Then

            ' Fixed payload; Len gives 64 bytes.
            sDataSend = "abcdefghijklmnopqrstuvwabcdefghijklmnopqrstuvwabcdefghijklmnopqr"

            With IpOpt
                ' TTL must fit a Byte (0 to 255).
                .Ttl = TTL
                .Tos = 8
            End With

            ' lTimeOutMs holds the timeout in milliseconds.
            blnOK = CBool(IcmpSendEcho(New IntPtr(lhSession), lDestAddr, sDataSend, Len(sDataSend), IpOpt, IpRep, 163, lTimeOutMs))

            If blnOK Then
                ' An IP_STATUS of 0 is a successful reply. The round-trip time replaces the RTT
                ' variable in the text.
                If IpRep.Status = 0 Then
                    Status = GetMultiString(1487)
                    Status = ReplaceVariable(Status, "RTT", Trim(CStr(IpRep.RoundTripTime)))
                    lReturnCode = 0
                Else
                    ' A reply came back but its status was not success.
                    Status = vbGetRCode(IpRep.Status)
                End If
            Else
                Status = GetMultiString(1489)
                lReturnCode = 1
            End If
        End If

        '########################################################################################
        '# Exit sub
        '########################################################################################
ExitProc:

        'close the handle
        blnOK = CBool(IcmpCloseHandle(lhSession))

        'Return
ExitFunc:
        ' Stays 1 on every path that does not reach the success branch.
        SendEcho = lReturnCode

    End Function

End Module
