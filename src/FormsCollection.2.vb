' Holds one shared ArrayList; frmGeneralMessageBox adds each instance on construction.
Option Strict Off
Option Explicit On
Public Class FormsCollection
	
    Public Shared FormsList As New System.Collections.ArrayList
End Class
