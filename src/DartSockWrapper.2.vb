''' <summary>
''' Each GetUdpComm call replaces the shared form with a new frmDartSock and returns that form's UDP
''' control.
''' </summary>
Friend Class DartSockWrapper
    Private Shared ObjfrmDartSock As New frmDartSock
    Public Shared Function GetUdpComm() As AxDartSock.AxUdp
        ObjfrmDartSock = New frmDartSock
        Return ObjfrmDartSock.AxUdpComm
    End Function
End Class
