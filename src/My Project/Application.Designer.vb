Namespace My
	' The application framework starts Form1, ends when it closes and saves My.Settings then.
	Partial Friend Class MyApplication
		<Global.System.Diagnostics.DebuggerStepThrough()>
		Public Sub New()
			MyBase.New(Global.Microsoft.VisualBasic.ApplicationServices.AuthenticationMode.Windows)
			Me.IsSingleInstance = False
			Me.EnableVisualStyles = True
			Me.SaveMySettingsOnExit = True
			Me.ShutdownStyle = Global.Microsoft.VisualBasic.ApplicationServices.ShutdownMode.AfterMainFormCloses
		End Sub

		<Global.System.Diagnostics.DebuggerStepThrough()>
		Protected Overrides Sub OnCreateMainForm()
			Me.MainForm = Global.PrintUsage.Form1
		End Sub
	End Class
End Namespace
