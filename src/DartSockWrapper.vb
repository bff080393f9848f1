' frmDartSock hosts the AxUdpComm UDP control with empty error handlers, and
' DartSockWrapper.GetUdpComm builds a new frmDartSock on every call and returns that form's
' control.
Option Strict Off
Option Explicit On

Friend Class frmDartSock
    Private Sub AxUdpComm_Error(ByVal sender As Object, ByVal e As AxDartSock._IUdpEvents_ErrorEvent)

    End Sub

    Private Sub AxUdp1_Error(ByVal sender As System.Object, ByVal e As AxDartSock._IUdpEvents_ErrorEvent) Handles AxUdpComm.Error

    End Sub

End Class
Friend Class DartSockWrapper
    Private Shared ObjfrmDartSock As New frmDartSock

    Public Shared Function GetUdpComm() As AxDartSock.AxUdp
        ObjfrmDartSock = New frmDartSock
        Return ObjfrmDartSock.AxUdpComm
    End Function
End Class
