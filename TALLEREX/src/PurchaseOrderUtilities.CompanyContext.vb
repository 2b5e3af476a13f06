Partial Module PurchaseOrderUtilities

    Partial Friend NotInheritable Class ValueHolder

        Friend Sub SetValue(ByVal value As Integer)
            _value = value
        End Sub

        Friend Function GetValue() As Integer
            Return _value
        End Function

    End Class

    Partial Friend NotInheritable Class CompanyContext

        ''' <summary>Applies the caller's company context on this thread: the current company and the context's value.</summary>
        Friend Shared Sub SetCurrent(ByVal context As ValueHolder)
            _instance = New CompanyContext With {.CurrentCompany = AppEnvironment.Company}
            _threadCount = If(context Is Nothing, 0, context.GetValue())
        End Sub

        ''' <summary>The calling thread's context, to hand to work run on another thread.</summary>
        Friend Shared Function Capture() As ValueHolder
            Return New ValueHolder(_threadCount)
        End Function

    End Class

End Module
