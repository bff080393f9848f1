' Example host: does the part of the host program (which is not here) that starts the plug-in.
' It creates clsCommunication by its ProgId, hands it settings and a PIF, registers a callback
' that prints every event, and runs one job inside a WinForms message loop.
'
'   mono ExampleHost.exe connect|sync|diag|history|shutdown-force [--settings file] [--key value]...
'
' The settings file holds key=value lines (# starts a comment); keys are the ICommSettings names
' plus pif (the panel data file) and settle (seconds of quiet after a job); later values win.

''' <summary>Runs the job named on the command line and prints what the plug-in reports.</summary>
Public Module Program
	Private mOwner As Form
	Private mCallback As HostCallback
	Private ReadOnly mSteps As New List(Of KeyValuePair(Of String, Func(Of Object)))
	Private ReadOnly mVisible As New List(Of Form)
	Private mNext As Integer
	Private mRunning As Boolean
	Private mSettle As TimeSpan
	Private mResult As Integer
	Private mPif As HostPif

	<STAThread()>
	Public Function Main(ByVal args() As String) As Integer
		Dim job As String = ""
		Dim values As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase) From {
			{"sOneTimeCode", "5"}, {"sRemoteHost", "127.0.0.1"}, {"sRemotePort", "3001"}, {"sTempPasscode", ""},
			{"ProductID", ""}, {"sTimeOut", "10"}, {"EncryptionType", "0"}, {"sEncryptionKey", ""},
			{"CommPort", "1"}, {"InitString", "ATZ"}, {"ResetString", "ATZ"}, {"sDataPhone", ""}, {"sVoicePhone", ""},
			{"DataBits", "8"}, {"Parity", "N"}, {"StopBits", "1"}, {"sPostDialString", ""}, {"lPanelType", "59"},
			{"szPanelGUID", "{00000000-0000-0000-0000-000000000000}"}, {"sPanelName", "Example panel"},
			{"Remote", "False"}, {"pif", "example.pif"}, {"settle", "3"}, {"RPSPath", "rps"}}
		For i As Integer = 0 To args.Length - 1
			If args(i).StartsWith("--") AndAlso i + 1 < args.Length Then
				If args(i) = "--settings" Then ReadSettings(args(i + 1), values) Else values(args(i).Substring(2)) = args(i + 1)
				i += 1
			Else
				job = args(i)
			End If
		Next
		mSettle = TimeSpan.FromSeconds(Val(values("settle")))

		' The host's installation keeps its folder and its icon in the registry, where the plug-in
		' reads them.
		Using key As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.CurrentUser.CreateSubKey("Software\RPS\Setup")
			key.SetValue("RPSPath", Path.GetFullPath(values("RPSPath")))
			key.SetValue("Icon", Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "blank.ico"))
		End Using
		Directory.CreateDirectory(Path.Combine(values("RPSPath"), "Lib"))

		Dim comm As Object = Nothing
		Select Case job
			Case "connect", "shutdown-force"
				AddStep("CommStartup", Function() comm.CommStartup())
			Case "sync", "diag", "history"
				AddStep("CommStartup", Function() comm.CommStartup())
				If job = "sync" Then AddStep("CommSendReceive", Function() comm.CommSendReceive())
				If job = "diag" Then AddStep("DiagStartup", Function() comm.DiagStartup())
				If job = "history" Then AddStep("HistoryStartup", Function() comm.HistoryStartup())
			Case Else
				Console.Error.WriteLine("usage: ExampleHost connect|sync|diag|history|shutdown-force [--settings file] [--key value]...")
				Return 2
		End Select
		If job = "shutdown-force" Then
			AddStep("CommShutdown(True)", Function() comm.CommShutdown(True))
		Else
			AddStep("CommShutdown", Function() comm.CommShutdown())
		End If

		' Under Mono, CreateObject finds a managed class by its ProgIdAttribute in the dlls beside
		' the exe; there is no COM registration to go through.
		comm = CreateObject("clsCommunication_NET.clsCommunication")
		Say("created: " & comm.GetType().FullName & " from " & comm.GetType().Assembly.GetName().Name)

		' A hidden form gives the callback a real window handle: Mono's Form.Show(owner) fails on a
		' handle that belongs to no control (IntPtr.Zero).
		mOwner = New Form With {.ShowInTaskbar = False, .Text = "ExampleHost"}
		Dim ownerHandle As IntPtr = mOwner.Handle ' creates the window without showing it
		mCallback = New HostCallback(mOwner)

		Dim pif As New HostPif(values("pif"))
		If File.Exists(pif.Datfile) Then pif.LoadPIF(pif.Datfile)
		mPif = pif
		comm.Settings = New HostSettings(values)
		comm.Pif = pif
		comm.SetCallBack(mCallback)

		AddHandler Application.ThreadException, Sub(sender, e) Say("error: " & e.Exception.Message)
		Dim watch As New Timer With {.Interval = 100}
		AddHandler watch.Tick, AddressOf Watch_Tick
		watch.Start()
		Application.Run()
		watch.Stop()
		Return mResult
	End Function

	Private Sub AddStep(ByVal name As String, ByVal run As Func(Of Object))
		mSteps.Add(New KeyValuePair(Of String, Func(Of Object))(name, run))
	End Sub

	Private Sub ReadSettings(ByVal fileName As String, ByVal values As Dictionary(Of String, String))
		For Each line As String In File.ReadAllLines(fileName)
			Dim p As Integer = line.IndexOf("="c)
			If p > 0 AndAlso Not line.TrimStart().StartsWith("#") Then values(line.Substring(0, p).Trim()) = line.Substring(p + 1).Trim()
		Next
	End Sub

	''' <summary>Prints one line at once (the output may be read by another process).</summary>
	Public Sub Say(ByVal text As String)
		Console.WriteLine(text)
		Console.Out.Flush()
	End Sub

	' Reports the plug-in's windows as they open and close. When no job is running, no window is
	' open and the plug-in has been quiet for the settle time (replies and modeless windows come
	' after a job returns), it starts the next job, and after the last one it ends the loop.
	Private Sub Watch_Tick(ByVal sender As Object, ByVal e As EventArgs)
		Dim forms As New List(Of Form)
		For Each f As Form In Application.OpenForms
			forms.Add(f)
		Next
		For Each f As Form In forms
			If f.Visible AndAlso Not mVisible.Contains(f) AndAlso f IsNot mOwner Then mVisible.Add(f) : Say("open: " & f.GetType().Name)
		Next
		For Each f As Form In mVisible.ToArray()
			If Not f.Visible OrElse f.IsDisposed OrElse Not forms.Contains(f) Then mVisible.Remove(f) : Say("close: " & f.GetType().Name)
		Next
		' The queue and immediate windows (registry SavedSettings\Debug and Immediate = Yes) stay open
		' for the whole session; they don't hold back the next job.
		Dim open As Integer = mVisible.FindAll(Function(f) f.GetType().Name <> "frmMsgQueue" AndAlso f.GetType().Name <> "frmImmediate").Count
		If open > 0 Then mCallback.LastActivity = Now
		If mRunning OrElse open > 0 OrElse Now - mCallback.LastActivity < mSettle Then Exit Sub
		If mNext = mSteps.Count Then
			Application.ExitThread()
		Else
			' The job runs from the message queue, not inside this handler, so that this timer
			' goes on ticking while the job's modal windows are open.
			mRunning = True
			mOwner.BeginInvoke(New MethodInvoker(AddressOf RunStep))
		End If
	End Sub

	Private Sub RunStep()
		Dim s As KeyValuePair(Of String, Func(Of Object)) = mSteps(mNext)
		Dim r As Object = -1
		mNext += 1
		Say("job: " & s.Key)
		Try
			r = s.Value.Invoke()
		Catch ex As Exception
			Say("error: " & ex.Message)
		End Try
		' The host keeps what the job left in its panel data (received blocks, the last history time).
		mPif.SavePIF(mPif.Datfile)
		Say("returned: " & s.Key & " = " & CStr(r))
		If r <> 0 Then mResult = 1
		mCallback.LastActivity = Now
		mRunning = False
	End Sub

	''' <summary>Renders an event's data: arrays as {a, b}, byte arrays as hex.</summary>
	Public Function Render(ByVal value As Object) As String
		If value Is Nothing Then Return "Nothing"
		If TypeOf value Is Byte() Then Return "[" & BitConverter.ToString(DirectCast(value, Byte())).Replace("-", " ") & "]"
		If TypeOf value Is Array Then
			Dim parts As New List(Of String)
			For Each item As Object In DirectCast(value, Array)
				parts.Add(Render(item))
			Next
			Return "{" & String.Join(", ", parts) & "}"
		End If
		If TypeOf value Is String Then Return """" & value & """"
		Return value.ToString()
	End Function
End Module

''' <summary>The object handed to SetCallBack: prints each event and owns the plug-in's windows.</summary>
Public Class HostCallback
	Implements IWin32Window
	Private ReadOnly mOwner As Form
	Public LastActivity As DateTime = DateTime.MinValue

	Public Sub New(ByVal owner As Form)
		mOwner = owner
	End Sub

	Public ReadOnly Property Handle() As IntPtr Implements IWin32Window.Handle
		Get
			Return mOwner.Handle
		End Get
	End Property

	' Called late-bound as DSCommEvent(code, data) or DSCommEvent(code, data, owner). Code 5 is a
	' named callback whose data is {name, out, in, exeName}.
	Public Sub DSCommEvent(ByRef EventCode As Object, Optional ByRef EventData As Object = Nothing, Optional ByRef EventOwner As Object = Nothing)
		LastActivity = Now
		If CInt(EventCode) = 5 AndAlso TypeOf EventData Is Array AndAlso EventData.Length = 4 Then
			Program.Say("callback: " & CStr(EventData(0)) & " out=" & Program.Render(EventData(1)) & " in=" & Program.Render(EventData(2)) & " exe=" & CStr(EventData(3)))
		Else
			Program.Say("event: " & CType(CInt(EventCode), IDSComm.eEventCodes).ToString() & " data=" & Program.Render(EventData) & If(EventOwner Is Nothing, "", " owner=" & CStr(EventOwner)))
		End If
	End Sub
End Class

''' <summary>Connection settings taken from the command line and the settings file.</summary>
Public Class HostSettings
	Implements ICommSettings

	Public Sub New(ByVal v As Dictionary(Of String, String))
		sOneTimeCode = v("sOneTimeCode") : sRemoteHost = v("sRemoteHost") : sRemotePort = v("sRemotePort")
		sTempPasscode = v("sTempPasscode") : ProductID = v("ProductID") : sTimeOut = v("sTimeOut")
		EncryptionType = CInt(v("EncryptionType")) : sEncryptionKey = v("sEncryptionKey")
		CommPort = v("CommPort") : InitString = v("InitString") : ResetString = v("ResetString")
		sDataPhone = v("sDataPhone") : sVoicePhone = v("sVoicePhone") : sPostDialString = v("sPostDialString")
		DataBits = CShort(v("DataBits")) : Parity = v("Parity") : StopBits = CShort(v("StopBits"))
		lPanelType = CInt(v("lPanelType")) : szPanelGUID = v("szPanelGUID") : sPanelName = v("sPanelName")
		Remote = CBool(v("Remote"))
	End Sub

	Public ReadOnly Property szPanelGUID As String Implements ICommSettings.szPanelGUID
	Public ReadOnly Property sPanelName As String Implements ICommSettings.sPanelName
	Public ReadOnly Property sEncryptionKey As String Implements ICommSettings.sEncryptionKey
	Public ReadOnly Property EncryptionType As ICommSettings.eEncryptionTypes Implements ICommSettings.EncryptionType
	Public Property Remote As Boolean Implements ICommSettings.Remote
	Public ReadOnly Property CommPort As String Implements ICommSettings.CommPort
	Public ReadOnly Property InitString As String Implements ICommSettings.InitString
	Public ReadOnly Property ResetString As String Implements ICommSettings.ResetString
	Public ReadOnly Property sPostDialString As String Implements ICommSettings.sPostDialString
	Public ReadOnly Property sDataPhone As String Implements ICommSettings.sDataPhone
	Public ReadOnly Property sVoicePhone As String Implements ICommSettings.sVoicePhone
	Public ReadOnly Property sTempPasscode As String Implements ICommSettings.sTempPasscode
	Public ReadOnly Property sRemoteHost As String Implements ICommSettings.sRemoteHost
	Public ReadOnly Property sRemotePort As String Implements ICommSettings.sRemotePort
	Public ReadOnly Property sOneTimeCode As String Implements ICommSettings.sOneTimeCode
	Public ReadOnly Property ProductID As String Implements ICommSettings.ProductID
	Public ReadOnly Property sTimeOut As String Implements ICommSettings.sTimeOut
	Public ReadOnly Property lPanelType As Integer Implements ICommSettings.lPanelType
	Public ReadOnly Property DataBits As Short Implements ICommSettings.DataBits
	Public ReadOnly Property Parity As String Implements ICommSettings.Parity
	Public ReadOnly Property StopBits As Short Implements ICommSettings.StopBits
End Class

''' <summary>
''' The panel data: parameters kept by "id,index,field" and a 4096-byte configuration image. A
''' PIF file is the image followed by one "id,index,field=value" text line per parameter.
''' </summary>
Public Class HostPif
	Implements IPifDef
	Private Const IMAGE_SIZE As Integer = 4096
	Private ReadOnly mParams As New SortedDictionary(Of String, Object)
	Private ReadOnly mImage(IMAGE_SIZE - 1) As Byte

	Public Sub New(ByVal datfile As String)
		Me.Datfile = Path.GetFullPath(datfile)
	End Sub

	Public ReadOnly Property Datfile As String Implements IPifDef.Datfile

	Public ReadOnly Property PifContents As Byte() Implements IPifDef.PifContents
		Get
			Return mImage
		End Get
	End Property

	' A parameter that the file does not hold answers with a new panel's value; an unknown one
	' leaves Value as it is.
	Public Function GetParam(ByVal ParamID As Integer, ByVal Index As Integer, ByVal Field As Integer, ByRef Value As Object) As Integer Implements IPifDef.GetParam
		Dim key As String = ParamID & "," & Index & "," & Field
		Dim newPanel As Object = NewPanelValue(ParamID, Field)
		If mParams.ContainsKey(key) Then
			Value = mParams(key)
		ElseIf newPanel IsNot Nothing Then
			Value = newPanel
		End If
		Return 0
	End Function

	' A new panel's data: no point, output or area names (40, 41, 50), no low-signal setting (52),
	' every block stamped 1 January 2000 00:00 (43: month, day, year, hour, minute in hex), no
	' auto-sync and a 5 s per-character reply timeout (55), no event read yet (56), UTC (57, 58).
	Private Shared Function NewPanelValue(ByVal ParamID As Integer, ByVal Field As Integer) As Object
		Select Case ParamID
			Case 40, 41, 50 : Return ""
			Case 43 : Return "010107D00000"
			Case 55 : Return If(Field = 5, 5, 0)
			Case 52, 57, 58 : Return 0
			Case 56 : Return "00000000"
		End Select
		Return Nothing
	End Function

	Public Function SetParam(ByVal ParamID As Integer, ByVal Index As Integer, ByVal Field As Integer, ByVal Value As Object) As Integer Implements IPifDef.SetParam
		mParams(ParamID & "," & Index & "," & Field) = Value
		Return 0
	End Function

	Public Function PifInsert(ByVal Data() As Byte, ByVal Offset As Integer) As Integer Implements IPifDef.PifInsert
		Array.Copy(Data, 0, mImage, Offset, Math.Min(Data.Length, IMAGE_SIZE - Offset))
		Return 0
	End Function

	Public Function LoadPIF(ByVal FileName As String) As Integer Implements IPifDef.LoadPIF
		FileName = LocalPath(FileName)
		If Not File.Exists(FileName) Then Return 53
		Dim bytes() As Byte = File.ReadAllBytes(FileName)
		Array.Clear(mImage, 0, IMAGE_SIZE)
		Array.Copy(bytes, mImage, Math.Min(bytes.Length, IMAGE_SIZE))
		mParams.Clear()
		If bytes.Length > IMAGE_SIZE Then
			For Each line As String In Text.Encoding.UTF8.GetString(bytes, IMAGE_SIZE, bytes.Length - IMAGE_SIZE).Split(ControlChars.Lf)
				Dim p As Integer = line.IndexOf("="c)
				If p > 0 Then mParams(line.Substring(0, p)) = line.Substring(p + 1)
			Next
		End If
		Return 0
	End Function

	Public Function SavePIF(ByVal FileName As String) As Integer Implements IPifDef.SavePIF
		FileName = LocalPath(FileName)
		If Path.GetDirectoryName(FileName) <> "" Then Directory.CreateDirectory(Path.GetDirectoryName(FileName))
		Using f As New FileStream(FileName, FileMode.Create)
			f.Write(mImage, 0, IMAGE_SIZE)
			For Each kv As KeyValuePair(Of String, Object) In mParams
				Dim line() As Byte = Text.Encoding.UTF8.GetBytes(kv.Key & "=" & CStr(kv.Value) & ControlChars.Lf)
				f.Write(line, 0, line.Length)
			Next
		End Using
		Return 0
	End Function

	' The plug-in builds Windows paths ("c:\RPS\tempdat.000"); elsewhere the backslashes become
	' the local separator.
	Private Shared Function LocalPath(ByVal FileName As String) As String
		If Path.DirectorySeparatorChar = "\"c Then Return FileName
		Return FileName.Replace("\"c, Path.DirectorySeparatorChar)
	End Function
End Class
