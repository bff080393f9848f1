' Declares only a private constant holding the module's name.
Option Strict Off
Option Explicit On
Module modEZDiagFunctions
	
	Const mcMODULE_NAME As String = "modEZDiagFunctions"
End Module
