' Reads completed-job records (event ID 307) from the PrintService Operational log, either locally
' or on a remote computer through an authenticated session, and shows them in a list view with
' totals. FetchEventsFromLog fills JobInfosUnfiltered, and ShowAll copies that list into
' JobInfosFiltered. Each filter button removes non-matching entries from JobInfosFiltered in
' place, so filters stack until Show all restores the full copy. FillLV redraws from whichever
' list it is given, and the →Excell button copies the filtered list. Server, domain and user name
' persist in My.Settings; the password lives only in a SecureString.
Imports System.Collections.Generic
Imports System.Diagnostics.Eventing
Imports System.Diagnostics.Eventing.Reader
Imports System.IO
Imports System.Security
Imports System.Text

Public Class Form1

	''' <summary>
	''' One entry per 307 record, filled from event property indexes 1, 2, 4, 6 and 7 in
	''' FetchEventsFromLog.
	''' </summary>
	Private Class JobInfoClass
		Public Time As DateTime
		Public JobName As String
		Public PrinterName As String
		Public UserName As String
		Public PageCount As Long
		Public ByteCount As Long
	End Class


#Region "   Fields."
	''' <summary>
	''' Rebuilt on every keystroke in TB_Password and used only for a remote session; the domain and
	''' user handlers empty the box, which empties this too.
	''' </summary>
	Private Password As New SecureString
	Private JobInfosUnfiltered As New List(Of JobInfoClass)
	Private JobInfosFiltered As New List(Of JobInfoClass)
	''' <summary>
	''' Each fetch sets these to opposite extremes, so the first record read sets both.
	''' </summary>
	Private OldestRecordInLog As DateTime = DateTime.MaxValue
	Private NewestRecordInLog As DateTime = DateTime.MinValue
#End Region

#Region "   Form."
	Private Sub Form1_Load(sender As Object, e As EventArgs) Handles MyBase.Load
		MinimumSize = Size
		Icon = hIcons.GetApplicationIcon(Icon)

		'
		'   In the form Text - for info.
		'
		LBL_RecordsFromLog.Text = GetBuildInfo

		hFileSystem.SetStartMenuLinkLazyCat(True, True) 'Therefore no matter the name of the .exe, or the map it's in, a link will be made in start menu.

		'
		'   The query will be '*[System/EventID=307]'.
		'   The time will be one week.
		'
		StartTime.Value = Date.Today - TimeSpan.FromDays(6) + TimeSpan.FromMinutes(1)
		' Start is 00:01 six days ago and End is 23:59 today. If today is Friday, the window runs
		' from Saturday 00:01 to Friday 23:59, seven calendar days.
		EndTime.Value = Date.Today + TimeSpan.FromDays(1) - TimeSpan.FromMinutes(1)

		' Besides the title, this runs EnableLoginTB, so the login boxes match the current server
		' setting.
		Working(False)

		' The boxes are filled half a second after Load. Setting their text fires the TextChanged
		' handlers, which write the values back to My.Settings; the domain and user handlers also
		' clear the password.
		OneShot.Interval = 500
		OneShot.Start()
	End Sub
	Private WithEvents OneShot As New Timer
	Private Sub OneShot_Tick(sender As Object, e As EventArgs) Handles OneShot.Tick
		OneShot.Stop
		' The static flag keeps the settings from being reloaded if the timer is ever started
		' again.
		Static once As Boolean = True

		If once Then
			once = Not once

			TB_Server.Text     = My.Settings.Server
			' An empty setting leaves the box unchanged and raises no TextChanged, so the
			' handler is run here to fall back to the local computer.
			TB_Server_TextChanged(TB_Server, EventArgs.Empty)
			TB_UserDomain.Text = My.Settings.UserDomain
			TB_Username.Text   = My.Settings.UserName
		End If
	End Sub

	Private Function LocalServer() As Boolean
		' Compares the saved setting, not the box. TB_Server_TextChanged stores the setting before
		' calling EnableLoginTB, so the two agree there.
		Return My.Settings.Server.ToLower = Environment.MachineName.ToLower 'Case insensitive.
	End Function
	Private Sub TB_Server_TextChanged(sender As Object, e As EventArgs) Handles TB_Server.TextChanged
		Dim txt As String = TB_Server.Text.Trim

		If txt <> "" Then
			My.Settings.Server = txt
		Else
			' Assigning here raises TextChanged again with the machine name, and that second pass
			' stores it in My.Settings.Server. An empty box therefore always falls back to the
			' local computer.
			TB_Server.Text = Environment.MachineName
		End If

		EnableLoginTB
	End Sub
	Private Sub EnableLoginTB() 'If server name here in TB_Server is not same as local computername, enable the three login-TB.
		Dim Enable As Boolean = Not LocalServer()

		TB_UserDomain.Enabled = Enable
		TB_Username.Enabled   = Enable
		TB_Password.Enabled   = Enable
	End Sub

	Private Sub TB_UserDomain_TextChanged(sender As Object, e As EventArgs) Handles TB_UserDomain.TextChanged
		My.Settings.UserDomain = TB_UserDomain.Text.Trim()
		TB_Password.Text = ""
	End Sub
	Private Sub TB_Username_TextChanged(sender As Object, e As EventArgs) Handles TB_Username.TextChanged
		My.Settings.UserName = TB_Username.Text.Trim
		TB_Password.Text = ""
	End Sub
	''' <summary>
	''' Copied one character at a time because SecureString has no constructor that takes a String.
	''' </summary>
	Private Sub TB_Password_TextChanged(sender As Object, e As EventArgs) Handles TB_Password.TextChanged
		Password.Clear()
		For Each c As Char in TB_Password.Text
			Password.AppendChar(c)
		Next
	End Sub
#End Region

#Region "   Data."
	Private Sub FetchEvents_Click(sender As Object, e As EventArgs) Handles FetchEvents.Click
		FetchEventsFromLog()
		ShowAll()
	End Sub
	Private Sub FetchEventsFromLog()
		' A local read runs as the current user. A remote one needs the typed password, so the
		' fetch stops before clearing the old list.
		If Not LocalServer AndAlso Password.Length = 0 Then
			MsgBox("Password?", MsgBoxStyle.Critical)
			Exit Sub
		End If

		Working(True)
		FetchEvents.Enabled = False
		JobInfosUnfiltered.Clear()
		OldestRecordInLog = DateTime.MaxValue
		NewestRecordInLog = DateTime.MinValue
		LBL_RecordsFromLog.Text = "-"

		Dim els As EventLogSession = Nothing
		Try
			' The XPath filter asks the log service for event ID 307 only.
			Dim query As New EventLogQuery("Microsoft-Windows-PrintService/Operational", PathType.LogName, "*[System/EventID=307]")
			If Not LocalServer Then
				' Without this session the query runs against the local log.
				els = New EventLogSession(TB_Server.Text.Trim(), TB_UserDomain.Text.Trim(), TB_Username.Text.Trim(), Password, SessionAuthentication.Default)
				query.Session = els
			End If

			Using reader As New EventLogReader(query)
				reader.Seek(SeekOrigin.Begin, 0)	'Why 0? In theory an interface say the offset is double the records' index. Also says its records not bytes. But zero always does the job.
													'Works too on W2k3.
				reader.BatchSize = 512				'How many records to get at a time. The default is a 16 there max is 512. Should maybe be set to your screen height.

				Dim RecordCount As Long = 0
				Do
					' ReadEvent returns Nothing when no more records arrive within one second,
					' which ends the loop. Using disposes each record after it is copied.
					Using record As EventLogRecord = reader.ReadEvent(TimeSpan.FromSeconds(1))
						If record Is Nothing Then
							Exit Do
						End If
						RecordCount += 1
						' Every 1000 records the label is updated, and DoEvents lets the form
						' repaint during a long read.
						If RecordCount Mod 1000 = 0 Then
							LBL_RecordsFromLog.Text = "Counting " & RecordCount.ToString & "."
							Application.DoEvents
						End If

						' Matches the query's filter, so every record read normally reaches this
						' branch.
						If record.Id = 307 Then
							If record.TimeCreated > NewestRecordInLog Then
								NewestRecordInLog = record.TimeCreated
							End If
							If record.TimeCreated < OldestRecordInLog Then
								OldestRecordInLog = record.TimeCreated
							End If

							Dim JobInfo As New JobInfoClass
							With JobInfo
								.Time        = record.TimeCreated
								' Tabs are stripped so the tab-delimited text that →Excell
								' produces keeps its columns aligned.
								.JobName     = record.Properties(1).Value.ToString().Trim(" "c).Replace(vbTab, "")
								.PrinterName = record.Properties(4).Value.ToString().Trim(" "c).Replace(vbTab, "")
								.UserName    = record.Properties(2).Value.ToString().Trim(" "c).Replace(vbTab, "")
								'Two similar or identical pagecounts are important for XpsRasterToPdfConverter. The second is for monochrome content.
								'The first is for colour content, for all pages containing colour.
								'Should bytes then be multiplied?
								Try
									' If either parse fails, a message appears for that record,
									' but the job is still added. Counts not yet parsed stay at 0,
									' so a failure on ByteCount keeps the PageCount already set.
									.PageCount = Long.Parse(record.Properties(7).Value.ToString())	'Should be 1-based, so the double number in some records should be original number divided by two.
									.ByteCount = Long.Parse(record.Properties(6).Value.ToString())	'Should be 1-based, so the double number in some records should be original number divided by two.
								Catch ex As Exception
									MsgBox(ex.Message)
								End Try
							End With

							'I guess Text now least needs be parsed because of "\n" and more.
							JobInfosUnfiltered.Add(JobInfo)
						End If
					End Using
				Loop

				LBL_RecordsFromLog.Text = "Oldest: " & OldestRecordInLog.ToString("ddd dd/MM/yyyy HH:mm") & ". Newest: " & NewestRecordInLog.ToString("ddd dd/MM/yyyy HH:mm") & ". Count: " & RecordCount.ToString & "."
			End Using

		Catch Ex As Exception
			MsgBox(Ex.Message)
		End Try
		If els IsNot Nothing Then els.Dispose()

		' The beep and the TopMost toggle bring the window to the front when the fetch ends.
		Console.Beep(2000,250)
		TopMost = True
		TopMost = False

		FetchEvents.Enabled = True
		Working(False)
	End Sub
	''' <summary>
	''' Rebuilds columns and rows from scratch on each call. Jobs with zero pages count as
	''' pass-throughs and add nothing to the page total. For example, pages 3, 0 and 5 give Pages:
	''' 8, PassTroughs(SAP): 1.
	''' </summary>
	Private Sub FillLV(JobInfos As List(Of JobInfoClass))
		Dim PageCount As Long = 0
		Dim PassTroughCount As Long = 0
		Dim ByteCount As Long = 0
		With LV
			.BeginUpdate
			.Clear()
			.Columns.Add("Time")
			.Columns.Add("JobName")
			.Columns.Add("PrinterName")
			.Columns.Add("UserName")
			.Columns.Add("PageCount")
			.Columns.Add("ByteCount")

			Dim AntiZebra As Boolean = True
			For Each JobInfo As JobInfoClass in JobInfos
				ByteCount += JobInfo.ByteCount
				If JobInfo.PageCount = 0 Then
					PassTroughCount += 1
				Else
					PageCount += JobInfo.PageCount
				End If

				Dim Fields As New ListViewItem(JobInfo.Time.ToString())
				Fields.SubItems.Add(JobInfo.JobName)
				Fields.SubItems.Add(JobInfo.PrinterName)
				Fields.SubItems.Add(JobInfo.UserName)
				Fields.SubItems.Add(JobInfo.PageCount.ToString)
				Fields.SubItems.Add(JobInfo.ByteCount.ToString)

				' The flag is flipped before use, so the first row is White and the second Beige.
				AntiZebra = Not AntiZebra
				If AntiZebra Then
					Fields.BackColor = Color.Beige
				Else
					Fields.BackColor = Color.White
				End If

				.Items.Add(Fields)
			Next

			.FullRowSelect = True
			.GridLines = True
			.HideSelection = False
			.MultiSelect = True
			.ShowGroups = False
			.View = View.Details

			' HeaderSize fits each column to the wider of its header and its contents.
			.AutoResizeColumns(ColumnHeaderAutoResizeStyle.HeaderSize)

			.SelectedItems.Clear()
			If .Items.Count > 0 Then
				' Scrolls to the last job read.
				.EnsureVisible(.Items.Count - 1)
			End If
			.EndUpdate
		End With

		LBL_StatsForLV.Text = "Jobs: " & JobInfos.Count.ToString & ", Pages: " & PageCount.ToString & ", Bytes: " & ByteCount.ToString & ", PassTroughs(SAP): " & PassTroughCount.ToString
	End Sub

	Private Sub BT_FilterUser_Click(sender As Object, e As EventArgs) Handles BT_FilterUser.Click
		Working(True)

		' The index advances only when an item is kept, because RemoveAt shifts the next item into
		' the current slot. Removing b from [a, b, c] leaves c at index 1, and c is checked next.
		Dim Index As Long = 0
		Do While Index < JobInfosFiltered.Count
			' The match is a case-insensitive substring, so an empty filter box keeps every job.
			If Not JobInfosFiltered(Index).UserName.ToLower.Contains(TB_FilterUser.Text.ToLower) Then
				JobInfosFiltered.RemoveAt(Index)
			Else
				Index += 1
			End If
		Loop

		FillLV(JobInfosFiltered)

		Working(False)
	End Sub
	Private Sub BT_FilterPrinter_Click(sender As Object, e As EventArgs) Handles BT_FilterPrinter.Click
		Working(True)

		Dim Index As Long = 0
		Do While Index < JobInfosFiltered.Count
			If Not JobInfosFiltered(Index).PrinterName.ToLower.Contains(TB_FilterPrinter.Text.ToLower) Then
				JobInfosFiltered.RemoveAt(Index)
			Else
				Index += 1
			End If
		Loop

		FillLV(JobInfosFiltered)
		Working(False)
	End Sub
	Private Sub BT_FilterTime_Click(sender As Object, e As EventArgs) Handles BT_FilterTime.Click
		Working(True)

		Dim Index As Long = 0
		Do While Index < JobInfosFiltered.Count
			' Both bounds are inclusive; only jobs strictly outside the pickers' range are
			' removed.
			If JobInfosFiltered(Index).Time < StartTime.Value OrElse JobInfosFiltered(Index).Time > EndTime.Value Then
				JobInfosFiltered.RemoveAt(Index)
			Else
				Index += 1
			End If
		Loop

		FillLV(JobInfosFiltered)
		Working(False)
	End Sub

	Private Sub BT_All_Click(sender As Object, e As EventArgs) Handles BT_All.Click
		ShowAll
	End Sub
	''' <summary>
	''' Copies references, so the filters remove jobs from this copy only and JobInfosUnfiltered
	''' stays whole.
	''' </summary>
	Private Sub ShowAll()
		Working(True)
		JobInfosFiltered.Clear()
		JobInfosFiltered.AddRange(JobInfosUnfiltered)
		FillLV(JobInfosFiltered)
		Working(False)
	End Sub
	Private Sub Excell_Click(sender As Object, e As EventArgs) Handles Excell.Click
		Working(True)
		' Copies the filtered list, i.e. what the list view shows.
		If JobInfosFiltered.Count = 0 Then
			MsgBox("Nothing to copy.", MsgBoxStyle.Exclamation)
		Else
			Dim sb As New StringBuilder
			For Each JobInfo As JobInfoClass in JobInfosFiltered
				' Each row ends with a tab before the line break.
				sb.Append(JobInfo.Time.ToString)
				sb.Append(vbTab)
				sb.Append(JobInfo.JobName)
				sb.Append(vbTab)
				sb.Append(JobInfo.PrinterName)
				sb.Append(vbTab)
				sb.Append(JobInfo.UserName)
				sb.Append(vbTab)
				sb.Append(JobInfo.PageCount.ToString)
				sb.Append(vbTab)
				sb.Append(JobInfo.ByteCount.ToString)
				sb.Append(vbTab)
				sb.Append(vbNewLine)
			Next
			Try
				' Clipboard errors are reported in a message box instead of propagating.
				My.Computer.Clipboard.SetText(sb.ToString, TextDataFormat.UnicodeText)
			Catch ex As Exception
				MsgBox(ex.message)
			End Try
		End If

		Working(False)
	End Sub
	Private Sub Help_Click(sender As Object, e As EventArgs) Handles Help.Click
		MsgBox("Fetch data from the eventlog. (This is done automatically at start.)" & vbNewLine &
			   "Oldest and newest logentries timestamps are shown plus count of EvtLog entires." & vbNewLine &
			   " " & vbNewLine &
			   "Print jobs are now listed, with statistics below." & vbNewLine &
			   "Enter criteria and filter (narrow) for user or printername or time period." & vbNewLine &
			   "Show all to remove all filtering." & vbNewLine &
			   " " & vbNewLine &
			   "→Excell copies filtered list to clipboard in Excell friendly tab-delimited format." & vbNewLine &
			   " " & vbNewLine &
			   " " & vbNewLine &
			   "If no records are found, check that the event log" & vbNewLine &
			   "\Applications and Services Logs\Microsoft\Windows\Printservice\Operational" & vbNewLine &
			   "is enabled. Also make sure its size is set to be large enough." & vbNewLine &
			   " " & vbNewLine &
			   "The above log is not available in Server 2003.", MsgBoxStyle.Information, "Help?")
	End Sub
#End Region

	''' <summary>
	''' The title shows the busy state; only a fetch disables its own button while it reads.
	''' </summary>
	Private Sub Working(Yes As Boolean)
		If Yes Then
			Text = "PrintUsage *Working*"
		Else
			Text = "PrintUsage"
			EnableLoginTB
		End If
	End Sub
End Class
