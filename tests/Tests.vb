' Plain runner: starts the real Form1 under Xvfb, clicks its buttons and checks what it shows.
' Run from the project's root with PRINTUSAGE_EVTLOG pointing at stubs/eventlog.

Module Tests
	''' <summary>
	''' Start sets Server on this shared settings object before each Form1 is created, so every form
	''' reads whatever the previous test left there.
	''' </summary>
	ReadOnly Settings As PrintUsage.My.MySettings = PrintUsage.My.Settings
	''' <summary>
	''' The UTC times of the four jobs in the local test log, oldest to newest; Date.Parse turns
	''' them into local time, as the stub does when it reads TimeCreated.
	''' </summary>
	ReadOnly Local As New List(Of String) From {"2026-12-14T08:15:00Z", "2026-12-15T10:02:00Z", "2026-12-16T13:40:00Z", "2026-12-18T16:25:00Z"}

	<STAThread>
	Function Main() As Integer
		Dim Passed As Integer = 0, Failed As Integer = 0
		' Every public shared method except Main is a test; the helpers are Private, so they are
		' skipped.
		For Each Test As MethodInfo In GetType(Tests).GetMethods(BindingFlags.Public Or BindingFlags.Static).Where(Function(M) M.Name <> "Main")
			Try
				Test.Invoke(Nothing, Nothing)
				Passed += 1
				Console.WriteLine("PASS " & Test.Name)
			Catch Ex As TargetInvocationException
				Failed += 1
				Console.WriteLine("FAIL " & Test.Name & ": " & Ex.InnerException.Message)
			End Try
		Next
		Console.WriteLine(Passed & " passed, " & Failed & " failed")
		' The exit code is 1 when any test failed, so a script can tell.
		Return If(Failed = 0, 0, 1)
	End Function

#Region "   Helpers."
	Private Sub Check(Expected As Object, Actual As Object, What As String)
		' The shared Equals compares by value, so a boxed 4 matches an item count of 4 and two
		' equal strings match.
		If Not Equals(Expected, Actual) Then Throw New Exception(What & ": expected <" & CStr(Expected) & "> but was <" & CStr(Actual) & ">")
	End Sub

	''' <summary>
	''' Waits while still running the message loop, so the form can load, paint and handle queued
	''' events; the 10 ms sleep keeps the loop from spinning.
	''' </summary>
	Private Sub Pump(Milliseconds As Integer)
		Dim Until As Date = Now.AddMilliseconds(Milliseconds)
		Do While Now < Until
			Application.DoEvents()
			Threading.Thread.Sleep(10)
		Loop
	End Sub

	''' <summary>
	''' Form1 as the program starts it, after its settings are loaded, with the given server.
	''' </summary>
	Private Function Start(Server As String) As Form1
		Settings.Server = Server
		Dim F As New Form1
		F.Show()
		' Gives the form's startup handlers time to run before the test touches it.
		Pump(800)
		Return F
	End Function

	''' <summary>
	''' Runs Act and answers each message box it shows; returns their texts.
	''' </summary>
	Private Function Messages(Act As Action) As List(Of String)
		Dim Seen As New List(Of String)
		' A shown message box blocks Act, but its own message loop still raises this timer's Tick,
		' which reads the text and closes each box so Act can go on.
		Dim Closer As New Timer With {.Interval = 100}
		AddHandler Closer.Tick, Sub()
			' Relies on the private type and field names of the Windows Forms implementation in
			' use; ToArray copies the list first because closing a box changes OpenForms.
			For Each Box As Form In Application.OpenForms.Cast(Of Form).Where(Function(B) B.GetType.Name = "MessageBoxForm").ToArray()
				Seen.Add(CStr(Box.GetType.GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(Box)))
				Box.Close()
			Next
		End Sub
		Closer.Start()
		Act()
		Closer.Stop()
		Return Seen
	End Function

	Private Function Rows(F As Form1) As String
		' The second column holds the document name, as the expected values show.
		Return String.Join(",", F.LV.Items.Cast(Of ListViewItem).Select(Function(I) I.SubItems(1).Text))
	End Function

	Private Function Fetched(Server As String) As Form1
		Dim F As Form1 = Start(Server)
		' Any message box during the first fetch fails the test.
		Check(0, Messages(AddressOf F.FetchEvents.PerformClick).Count, "messages")
		Return F
	End Function

	Private Function Job(Name As String, Bytes As String) As String
		' The stub turns each UserData parameter into a property in order; for example, Job("Odd",
		' "n/a") yields "n/a" as the seventh property, and the page count is always 3.
		Return "<Event><System><EventID>307</EventID><TimeCreated SystemTime=""2026-12-20T09:00:00Z""/><Channel>Microsoft-Windows-PrintService/Operational</Channel></System>" &
			"<UserData><DocumentPrinted><Param1>1</Param1><Param2>" & Name & "</Param2><Param3>eve</Param3><Param4>PC</Param4><Param5>P1</Param5><Param6>USB001</Param6><Param7>" & Bytes & "</Param7><Param8>3</Param8></DocumentPrinted></UserData></Event>"
	End Function

	''' <summary>
	''' Runs Act with this computer's log holding only the given events.
	''' </summary>
	Private Sub WithLocalLog(Events As String, Act As Action)
		Dim Folder As String = Path.Combine(Path.GetTempPath(), "printusage-log")
		Directory.CreateDirectory(Folder)
		' The log file is rewritten on every call, so each test sees only its own events.
		File.WriteAllText(Path.Combine(Folder, "localhost.xml"), "<Events>" & Events & "</Events>")
		Dim Logs As String = Environment.GetEnvironmentVariable("PRINTUSAGE_EVTLOG")
		' The stub reads this variable each time a reader is made, so only fetches inside Act see
		' the temporary log; Finally restores it even when a Check throws.
		Environment.SetEnvironmentVariable("PRINTUSAGE_EVTLOG", Folder)
		Try
			Act()
		Finally
			Environment.SetEnvironmentVariable("PRINTUSAGE_EVTLOG", Logs)
		End Try
	End Sub
#End Region

	Public Sub StartShowsThisComputerAndOpensLoginForAnother()
		Using F As Form1 = Start("")
			Check(Environment.MachineName, F.TB_Server.Text, "empty server")
			Check(False, F.TB_Username.Enabled, "login on this computer")
			F.TB_Server.Text = "printsrv01"
			' Typing a server saves it to the settings at once, without Save.
			Check("printsrv01", Settings.Server, "saved server")
			Check(True, F.TB_Username.Enabled, "login on another")
			F.TB_Password.Text = "secret"
			' The added "x" makes the name differ from the saved one, so the change really happens
			' and clears the password.
			F.TB_Username.Text = Settings.UserName & "x"
			Check("", F.TB_Password.Text, "password after a new user")
		End Using
	End Sub

	Public Sub SettingsAreKeptAndRestored()
		Settings.UserDomain = "CORP"
		Settings.UserName = "admin"
		Settings.Server = "printsrv01"
		Settings.Save()
		' Blanking Server and then calling Reload proves the boxes are filled from the stored
		' settings, not from memory.
		Settings.Server = ""
		Settings.Reload()
		Using F As Form1 = Start(Settings.Server)
			Check("printsrv01|CORP|admin", F.TB_Server.Text & "|" & F.TB_UserDomain.Text & "|" & F.TB_Username.Text, "restored boxes")
		End Using
	End Sub

	Public Sub FetchListsLocalJobsWithTotals()
		Using F As Form1 = Fetched(Environment.MachineName)
			Check("Budget 2027.xlsx,Invoice 1183.pdf,Label sheet,Minutes.docx", Rows(F), "rows")
			Check("Jobs: 4, Pages: 10, Bytes: 712713, PassTroughs(SAP): 1", F.LBL_StatsForLV.Text, "stats")
			Check("Oldest: " & Date.Parse(Local(0)).ToString("ddd dd/MM/yyyy HH:mm") & ". Newest: " & Date.Parse(Local(3)).ToString("ddd dd/MM/yyyy HH:mm") & ". Count: 4.", F.LBL_RecordsFromLog.Text, "log label")
		End Using
	End Sub

	Public Sub FetchFromServerNeedsPasswordAndReadsItsOwnLog()
		Using F As Form1 = Fetched(Environment.MachineName)
			F.TB_Server.Text = "printsrv01"
			' With no password the fetch is refused and the four rows already shown are kept.
			Check("Password?", Messages(AddressOf F.FetchEvents.PerformClick).Single, "no password")
			Check(4, F.LV.Items.Count, "rows kept")
			F.TB_Password.Text = "secret"
			Check(0, Messages(AddressOf F.FetchEvents.PerformClick).Count, "messages")
			Check("Payroll.pdf,Payslips.pdf", Rows(F), "server's rows")
			Check(True, F.LBL_RecordsFromLog.Text.StartsWith("Oldest: " & Date.Parse("2026-12-17T09:00:00Z").ToString("ddd dd/MM/yyyy HH:mm")), "server's oldest")
			F.TB_Server.Text = "nosuchserver"
			' No log file exists for this server, so the stub throws an IOException naming it; the
			' form shows that text and empties the list.
			Check(True, Messages(AddressOf F.FetchEvents.PerformClick).Single.Contains("nosuchserver"), "unreachable server named")
			Check(0, F.LV.Items.Count, "rows")
		End Using
	End Sub

	Public Sub FiltersStackAndShowAllRestores()
		Using F As Form1 = Fetched(Environment.MachineName)
			' The filters ignore case: "ANNA" matches Anna and "canon" matches Canon Colour.
			F.TB_FilterUser.Text = "ANNA"
			F.BT_FilterUser.PerformClick()
			Check("Budget 2027.xlsx,Label sheet", Rows(F), "user")
			F.TB_FilterPrinter.Text = "canon"
			F.BT_FilterPrinter.PerformClick()
			Check("Label sheet", Rows(F), "user and printer")
			F.BT_All.PerformClick()
			Check(4, F.LV.Items.Count, "show all")
			F.StartTime.Value = Date.Parse(Local(1))
			F.EndTime.Value = Date.Parse(Local(3))
			F.BT_FilterTime.PerformClick()
			' Both bounds are inclusive; dropping only Budget 2027.xlsx lowers the bytes from
			' 712713 to 529291 and the pages from 10 to 7.
			Check("Invoice 1183.pdf,Label sheet,Minutes.docx", Rows(F), "time, bounds included")
			Check("Jobs: 3, Pages: 7, Bytes: 529291, PassTroughs(SAP): 1", F.LBL_StatsForLV.Text, "stats")
		End Using
	End Sub

	Public Sub ExcellCopiesFilteredRows()
		Using F As Form1 = Start(Environment.MachineName)
			Check("Nothing to copy.", Messages(AddressOf F.Excell.PerformClick).Single, "empty list")
			Messages(AddressOf F.FetchEvents.PerformClick)
			F.TB_FilterPrinter.Text = "canon"
			F.BT_FilterPrinter.PerformClick()
			Check(0, Messages(AddressOf F.Excell.PerformClick).Count, "messages")
			' Each row has tab-separated fields with a trailing tab, ending in a newline, and the
			' time uses the default ToString.
			Check(Date.Parse(Local(1)).ToString & vbTab & "Invoice 1183.pdf" & vbTab & "Canon Colour" & vbTab & "bjorn" & vbTab & "2" & vbTab & "96511" & vbTab & vbNewLine &
			      Date.Parse(Local(2)).ToString & vbTab & "Label sheet" & vbTab & "Canon Colour" & vbTab & "Anna" & vbTab & "0" & vbTab & "20480" & vbTab & vbNewLine, Clipboard.GetText(), "clipboard")
		End Using
	End Sub

	Public Sub HelpShowsItsText()
		Using F As Form1 = Start(Environment.MachineName)
			Check(True, Messages(AddressOf F.Help.PerformClick).Single.StartsWith("Fetch data from the eventlog."), "help")
		End Using
	End Sub

	Public Sub BadCountIsReportedAndTheJobKept()
		WithLocalLog(Job("Odd", "n/a"), Sub()
			Using F As Form1 = Start(Environment.MachineName)
				Check(1, Messages(AddressOf F.FetchEvents.PerformClick).Count, "messages")
				' A byte count that cannot be read is reported once, and the job is still counted,
				' with 0 bytes and its 3 pages.
				Check("Jobs: 1, Pages: 3, Bytes: 0, PassTroughs(SAP): 0", F.LBL_StatsForLV.Text, "stats")
			End Using
		End Sub)
	End Sub

	Public Sub SecondFetchDuringALongReadIsIgnored()
		WithLocalLog(String.Concat(Enumerable.Repeat(Job("Big", "100"), 1001)), Sub()
			Using F As Form1 = Start(Environment.MachineName)
				' The queued click can run only while messages are pumped, during or after the
				' direct click below; 1001 rows, not 2002, shows the two clicks did not both add
				' their jobs.
				F.BeginInvoke(New Action(AddressOf F.FetchEvents.PerformClick))
				Messages(AddressOf F.FetchEvents.PerformClick)
				Check(1001, F.LV.Items.Count, "rows")
			End Using
		End Sub)
	End Sub
End Module
