Partial Module CommonUtilities

    Partial Friend Class TimerBase

        ''' <summary>Runs the callback once after delay milliseconds, then every Interval.</summary>
        Protected Sub Reschedule(ByVal delay As Integer)
            If TickTimer Is Nothing Then
                ' The timer is one-shot (period Infinite), so the next tick is only queued when
                ' OnTick calls Reschedule again.
                TickTimer = New Threading.Timer(AddressOf OnTick, Nothing, delay, Threading.Timeout.Infinite)
            Else
                TickTimer.Change(delay, Threading.Timeout.Infinite)
            End If
        End Sub

        Private Sub OnTick(ByVal state As Object)
            ' When disabled, it returns without rescheduling, so ticking stops until Reschedule is
            ' called again.
            If Not CBool(Enabled) Then Return
            Ticks += 1
            If Callback IsNot Nothing Then Callback()
            ' The delay counts from the end of the callback, so a 100 ms callback with Interval
            ' 1000 gives ticks about 1100 ms apart.
            Reschedule(Interval)
        End Sub

        Protected Overridable Sub Dispose(ByVal disposing As Boolean)
            If disposing AndAlso TickTimer IsNot Nothing Then
                TickTimer.Dispose()
                TickTimer = Nothing
            End If
        End Sub

    End Class

End Module
