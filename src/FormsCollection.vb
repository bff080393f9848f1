''' <summary>
''' Shared list that each frmGeneralMessageBox constructor adds its new instance to.
''' </summary>
Public Class FormsCollection
    Public Shared FormsList As New ArrayList
End Class
