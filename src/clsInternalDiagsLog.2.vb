Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Partial Friend Class clsInternalDiagsLog

	'name of filehandle

	'toggles logging of events on and off...(eliminates several lines of code
	'if Log is not requsted by the user)

       'name of the log file (default is SocketLog.txt)

       Public Sub New()
           MyBase.New()
           ' All field setup runs in Class_Initialization; until it returns, mFN, m_bEnableLog
           ' and m_szLogName hold their type defaults.
           Class_Initialization()
       End Sub

End Class
