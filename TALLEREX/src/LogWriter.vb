Option Explicit On
Option Infer Off

''' <summary>
''' WriteLog takes a level, process area, details and number, and its empty body ignores them all.
''' </summary>
Friend Module LogWriter

    Friend Sub WriteLog(ByVal errorLevel As Logger.LogLevel, ByVal logid As ProcessMapping.ProcessArea, ByVal details As String, ByVal mantisReference As Integer)

    End Sub

End Module
