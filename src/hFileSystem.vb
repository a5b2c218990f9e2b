' File system helpers.
Imports System.IO

Module hFileSystem
	''' <summary>
	''' Writes a link to the running .exe in the user's Start Menu programs, named as the .exe. With
	''' AnyExeName False the link is made only for an .exe named as the assembly, with AnyFolder
	''' False only for one under Program Files. Where the Start Menu folder is unknown, as under
	''' Mono, nothing is done.
	''' </summary>
	Public Sub SetStartMenuLinkLazyCat(AnyExeName As Boolean, AnyFolder As Boolean)
		Dim Programs As String = Environment.GetFolderPath(Environment.SpecialFolder.Programs)
		Dim Exe As String = Application.ExecutablePath
		If Programs = "" OrElse Not Directory.Exists(Programs) Then Exit Sub
		If Not AnyExeName AndAlso Path.GetFileNameWithoutExtension(Exe) <> My.Application.Info.AssemblyName Then Exit Sub
		If Not AnyFolder AndAlso Not Exe.StartsWith(Environment.GetFolderPath(Environment.SpecialFolder.ProgramFiles), StringComparison.OrdinalIgnoreCase) Then Exit Sub

		' An Internet shortcut is a plain-text link file that the Start Menu shows like any other.
		File.WriteAllText(Path.Combine(Programs, Path.GetFileNameWithoutExtension(Exe) & ".url"),
			"[InternetShortcut]" & vbCrLf & "URL=" & New Uri(Exe).AbsoluteUri & vbCrLf & "IconFile=" & Exe & vbCrLf & "IconIndex=0" & vbCrLf)
	End Sub
End Module
