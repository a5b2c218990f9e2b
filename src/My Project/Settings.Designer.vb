Namespace My
	' User-scoped settings: server, domain and user name, kept between runs.
	Partial Friend NotInheritable Class MySettings
		Inherits Global.System.Configuration.ApplicationSettingsBase

		Private Shared defaultInstance As MySettings = CType(Global.System.Configuration.ApplicationSettingsBase.Synchronized(New MySettings()), MySettings)

#If _MyType = "WindowsForms" Then
		Private Shared addedHandler As Boolean
		Private Shared addedHandlerLockObject As New Object

		<Global.System.Diagnostics.DebuggerNonUserCode()>
		Private Shared Sub AutoSaveSettings(sender As Global.System.Object, e As Global.System.EventArgs)
			If My.Application.SaveMySettingsOnExit Then
				My.Settings.Save()
			End If
		End Sub
#End If

		Public Shared ReadOnly Property [Default]() As MySettings
			Get
#If _MyType = "WindowsForms" Then
				If Not addedHandler Then
					SyncLock addedHandlerLockObject
						If Not addedHandler Then
							AddHandler My.Application.Shutdown, AddressOf AutoSaveSettings
							addedHandler = True
						End If
					End SyncLock
				End If
#End If
				Return defaultInstance
			End Get
		End Property

		<Global.System.Configuration.UserScopedSettingAttribute(),
		 Global.System.Configuration.DefaultSettingValueAttribute("")>
		Public Property Server() As String
			Get
				Return CType(Me("Server"), String)
			End Get
			Set
				Me("Server") = Value
			End Set
		End Property

		<Global.System.Configuration.UserScopedSettingAttribute(),
		 Global.System.Configuration.DefaultSettingValueAttribute("")>
		Public Property UserDomain() As String
			Get
				Return CType(Me("UserDomain"), String)
			End Get
			Set
				Me("UserDomain") = Value
			End Set
		End Property

		<Global.System.Configuration.UserScopedSettingAttribute(),
		 Global.System.Configuration.DefaultSettingValueAttribute("")>
		Public Property UserName() As String
			Get
				Return CType(Me("UserName"), String)
			End Get
			Set
				Me("UserName") = Value
			End Set
		End Property
	End Class

	<Global.Microsoft.VisualBasic.HideModuleNameAttribute()>
	Friend Module MySettingsProperty
		<Global.System.ComponentModel.Design.HelpKeywordAttribute("My.Settings")>
		Friend ReadOnly Property Settings() As Global.PrintUsage.My.MySettings
			Get
				Return Global.PrintUsage.My.MySettings.Default
			End Get
		End Property
	End Module
End Namespace
