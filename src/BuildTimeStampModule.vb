' Supplies a fixed release label and a fixed build time, neither computed at runtime.
Module BuildTimeStampModule
    Public Const GetBuildInfo As String = "Release build: 2026-12-11"
    Public Function GetBuildTimestampUTC() As DateTime
        ' The Long constructor reads its argument as 100-nanosecond ticks counted from the start
        ' of year 1.
        Return New DateTime(639326038587342937)
    End Function
End Module
