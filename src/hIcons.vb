' Icon helpers.
Module hIcons
	''' <summary>
	''' The icon of the running program's executable, or Fallback where none can be had.
	''' </summary>
	Public Function GetApplicationIcon(Fallback As Icon) As Icon
		Try
			Return If(Icon.ExtractAssociatedIcon(Application.ExecutablePath), Fallback)
		Catch
			Return Fallback
		End Try
	End Function
End Module
