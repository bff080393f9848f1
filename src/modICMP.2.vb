''' <summary>
''' Declares Windows Sockets and ICMP API bindings, with structures that mirror the native layouts,
''' for resolving a host and sending ICMP echo requests. vbGetRCode turns the Status of an echo
''' reply into a message string. The native calls go in a set order: IcmpCreateFile opens a handle,
''' IcmpSendEcho uses it, and IcmpCloseHandle releases it.
''' </summary>
Module modICMP

    ''' <summary>
    ''' Converts a dotted-quad string to a 32-bit IPv4 address in network byte order, the form
    ''' IcmpSendEcho takes as DestinationAddress.
    ''' </summary>
    Private Declare Function inet_addr Lib "wsock32.dll" (ByVal addr As String) As Int32

    ''' <summary>
    ''' Four one-character fields declared from Byte4 down to Byte1, so each octet of an address
    ''' lands in its own field.
    ''' </summary>
    Private Structure Inet_Address
        <VBFixedString(1), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValTStr, SizeConst:=1)> Public Byte4 As String
        <VBFixedString(1), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValTStr, SizeConst:=1)> Public Byte3 As String
        <VBFixedString(1), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValTStr, SizeConst:=1)> Public Byte2 As String
        <VBFixedString(1), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValTStr, SizeConst:=1)> Public Byte1 As String
    End Structure

    ''' <summary>
    ''' Returns a pointer to a HOSTENT as an Int32, or zero when the name cannot be resolved.
    ''' </summary>
    Private Declare Function GetHostByName Lib "wsock32.dll" Alias "gethostbyname" (ByVal HostName As String) As Int32

    ''' <summary>
    ''' Field order and widths must match the native hostent: two pointers, two 16-bit fields, then
    ''' a pointer to the list of address pointers.
    ''' </summary>
    Private Structure HOSTENT
        Public h_name As Int32
        Public h_aliases As Int32
        Public h_addrtype As Int16
        Public h_length As Int16
        Public h_addr_list As Int32
    End Structure


    ''' <summary>
    ''' Opens the handle that IcmpSendEcho needs; it must be closed with IcmpCloseHandle once echoes
    ''' are done.
    ''' </summary>
    Private Declare Function IcmpCreateFile Lib "icmp.dll" () As Int32

    Private Declare Function IcmpCloseHandle Lib "icmp.dll" (ByVal HANDLE As Int32) As Boolean


    ''' <summary>
    ''' Sends RequestData as the echo payload and waits up to Timeout milliseconds; it returns the
    ''' number of replies written to ReplyBuffer, and zero means none arrived.
    ''' </summary>
    Public Declare Auto Function IcmpSendEcho Lib "ICMP.DLL" (ByVal IcmpHandle As IntPtr, ByVal DestinationAddress As Int32, ByVal RequestData As String, ByVal RequestSize As Int32, ByRef RequestOptions As IP_OPTION_INFORMATION, ByRef ReplyBuffer As IP_ECHO_REPLY, ByVal ReplySize As Int32, ByVal Timeout As Int32) As Int32

    ''' <summary>
    ''' Ttl caps the hop count; OptionsSize and OptionsData describe any extra IP options.
    ''' </summary>
    Public Structure IP_OPTION_INFORMATION
        Dim Ttl As Byte
        Dim Tos As Byte
        Dim Flags As Byte
        Dim OptionsSize As Byte
        Dim OptionsData As IntPtr
    End Structure

    ''' <summary>
    ''' Data is a fixed 250-character inline buffer, so the echoed payload is marshaled inside this
    ''' same structure when it is passed ByRef.
    ''' </summary>
    Public Structure IP_ECHO_REPLY
        Dim Address As Int32
        Dim Status As Int32
        Dim RoundTripTime As Int32
        Dim DataSize As Int16
        Dim Reserved As Int16
        Dim DataPtr As IntPtr
        Dim Options As IP_OPTION_INFORMATION
        <VBFixedString(250), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValTStr, SizeConst:=250)> Dim Data As String
    End Structure

    ''' <summary>
    ''' Maps an echo Status to a message by index: 0 maps to 1459, and 11001 to 11022 map to 1460 to
    ''' 1481 in order, so 11010 gives 1469. Any status without a Case leaves the result as Nothing,
    ''' because there is no Case Else.
    ''' </summary>
    Private Function vbGetRCode(ByVal lStatus As Int32) As String

        Select Case lStatus
            Case 0
                vbGetRCode = GetMultiString(1459)           'Pass  
            Case 11001
                vbGetRCode = GetMultiString(1460)           'The reply buffer is too small          
            Case 11002
                vbGetRCode = GetMultiString(1461)           'The destination network is unreachable 
            Case 11003
                vbGetRCode = GetMultiString(1462)           'The destination host was unreachable. 
            Case 11004
                vbGetRCode = GetMultiString(1463)           'The destination protocol is unreachable. 
            Case 11005
                vbGetRCode = GetMultiString(1464)           'The destination port is unreachable.
            Case 11006
                vbGetRCode = GetMultiString(1465)           'No resources are available to fulfill request.
            Case 11007
                vbGetRCode = GetMultiString(1466)           'Bad option.
            Case 11008
                vbGetRCode = GetMultiString(1467)           'Hardware error.
            Case 11009
                vbGetRCode = GetMultiString(1468)           'Packet was too big.
            Case 11010
                vbGetRCode = GetMultiString(1469)           'Request timed out.
            Case 11011
                vbGetRCode = GetMultiString(1470)           'Bad request.
            Case 11012
                vbGetRCode = GetMultiString(1471)           'Bad route.
            Case 11013
                vbGetRCode = GetMultiString(1472)           'Time To Live expired in transit.
            Case 11014
                vbGetRCode = GetMultiString(1473)           'Time to Live exceeded during Reassembly. 
            Case 11015
                vbGetRCode = GetMultiString(1474)           'Parameter problem. 
            Case 11016
                vbGetRCode = GetMultiString(1475)           'Source quench. 
            Case 11017
                vbGetRCode = GetMultiString(1476)           'Option too big.
            Case 11018
                vbGetRCode = GetMultiString(1477)           'Bad destination.
            Case 11019
                vbGetRCode = GetMultiString(1478)           'Address is deleted.
            Case 11020
                vbGetRCode = GetMultiString(1479)           'Specified spot replace to be nil.
            Case 11021
                vbGetRCode = GetMultiString(1480)           'Hit a "mark and sweep" restriction.
            Case 11022
                vbGetRCode = GetMultiString(1481)           'Hit general system problem.
            ' 11050 breaks the numeric run, so this index cannot be computed from the status and
            ' is listed separately.
            Case 11050
                vbGetRCode = GetMultiString(1482)           'General failure.
        End Select

    End Function


End Module
