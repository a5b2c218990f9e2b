' Stand-in for the Windows event log service, which Mono and these machines lack; compiled into the
' program in place of System.Core's types when not building on Windows. Each computer's log is an
' XML file in the folder named by the environment variable PRINTUSAGE_EVTLOG: localhost.xml for
' the local log, <server>.xml for a session's server. The file is <Events> of <Event> elements in
' the event log's own XML shape without namespace. Credentials are not checked.
Imports System.Collections.Generic
Imports System.IO
Imports System.Security
Imports System.Xml

Namespace Global.System.Diagnostics.Eventing.Reader
	Public Enum PathType
		LogName = 1
		FilePath = 2
	End Enum

	Public Enum SessionAuthentication
		[Default] = 0
	End Enum

	Public Class EventLogSession
		Implements IDisposable
		Friend ReadOnly Server As String
		Public Sub New(server As String, domain As String, user As String, password As SecureString, logOnType As SessionAuthentication)
			Me.Server = server
		End Sub
		Public Sub Dispose() Implements IDisposable.Dispose
		End Sub
	End Class

	Public Class EventLogQuery
		Friend ReadOnly LogName As String
		Friend ReadOnly XPath As String
		Public Property Session As EventLogSession
		Public Sub New(path As String, pathType As PathType, query As String)
			LogName = path
			XPath = query
		End Sub
	End Class

	Public Class EventProperty
		Public ReadOnly Property Value As Object
		Friend Sub New(value As Object)
			Me.Value = value
		End Sub
	End Class

	Public Class EventLogRecord
		Implements IDisposable
		Public ReadOnly Property Id As Integer
		Public ReadOnly Property TimeCreated As DateTime?
		Public ReadOnly Property Properties As New List(Of EventProperty)

		Friend Sub New(Element As XmlNode)
			Id = XmlConvert.ToInt32(Element.SelectSingleNode("System/EventID").InnerText)
			TimeCreated = XmlConvert.ToDateTime(Element.SelectSingleNode("System/TimeCreated/@SystemTime").Value, XmlDateTimeSerializationMode.Local)
			For Each Data As XmlNode In Element.SelectNodes("UserData/*/*")
				Properties.Add(New EventProperty(Data.InnerText))
			Next
		End Sub

		Public Sub Dispose() Implements IDisposable.Dispose
		End Sub
	End Class

	Public Class EventLogReader
		Implements IDisposable
		Private ReadOnly Events As XmlNodeList
		Private Index As Integer
		Public Property BatchSize As Integer

		''' <summary>
		''' Selects, in file order, the events of the query's log that match its XPath.
		''' </summary>
		Public Sub New(query As EventLogQuery)
			Dim Computer As String = If(query.Session Is Nothing, "localhost", query.Session.Server)
			Dim FileName As String = Path.Combine(If(Environment.GetEnvironmentVariable("PRINTUSAGE_EVTLOG"), ""), Computer & ".xml")
			If Not File.Exists(FileName) Then
				Throw New IOException("The event log of " & Computer & " cannot be reached.")
			End If
			Dim Doc As New XmlDocument
			Doc.Load(FileName)
			Events = Doc.DocumentElement.SelectNodes(query.XPath & "[System/Channel='" & query.LogName & "']")
		End Sub

		Public Sub Seek(origin As SeekOrigin, offset As Long)
			Index = CInt(offset) + If(origin = SeekOrigin.Begin, 0, If(origin = SeekOrigin.End, Events.Count, Index))
		End Sub

		''' <summary>
		''' The next event, or Nothing at the end of the log.
		''' </summary>
		Public Function ReadEvent(timeout As TimeSpan) As EventLogRecord
			If Index >= Events.Count Then Return Nothing
			Index += 1
			Return New EventLogRecord(Events(Index - 1))
		End Function

		Public Sub Dispose() Implements IDisposable.Dispose
		End Sub
	End Class
End Namespace
