' Declares helpers over purchase orders and headers plus several small nested classes. The helpers
' ignore their arguments: the procedures have empty bodies, and the functions return fixed values.
Partial Module PurchaseOrderUtilities

    Friend Sub ClearOrder(ByRef order As TALLEREX.PurchaseOrderFunctions.PurchaseOrder)
    End Sub

    Friend Function CheckOrderAccess(ByVal order As TALLEREX.PurchaseOrderFunctions.PurchaseOrder, ByVal key As String, ByVal index As Integer) As Boolean
        ' Always True, whatever order, key or index is given.
        Return True
    End Function

    Friend Sub SetOrderStatus(ByVal order As TALLEREX.PurchaseOrderFunctions.PurchaseOrder, ByVal status As Integer, ByVal index As Integer)
    End Sub

    Friend Function FindOrderLine(ByVal order As TALLEREX.PurchaseOrderFunctions.PurchaseOrder, ByVal flag As Boolean, ByVal index As Integer) As OptionState
        ' Always Nothing.
        Return Nothing
    End Function

    Friend Sub SetHeaderStatus(ByVal header As TALLEREX.HeaderData, ByVal status As Integer)
    End Sub

    Friend Function IsHeaderLocked(ByVal header As TALLEREX.HeaderData) As Boolean
        ' Always False, so no header is reported as locked.
        Return False
    End Function

    Friend Function ValidateOrderType(ByVal order As TALLEREX.PurchaseOrderFunctions.PurchaseOrder,
                                      ByVal documentType As TALLEREX.PurchaseOrderFunctions.PurchaseOrderDocumentType,
                                      ByVal key As String,
                                      ByVal flag As Boolean,
                                      ByVal index As Integer) As Boolean
        ' Always False, whatever order, document type, key, flag or index is given.
        Return False
    End Function

    Friend Function CopyOrder(ByVal order As TALLEREX.PurchaseOrderFunctions.PurchaseOrder) As TALLEREX.PurchaseOrderFunctions.PurchaseOrder
        Return Nothing
    End Function

    Friend Sub SetFlagState(ByVal flag As Boolean, ByVal index As Integer)
    End Sub

    Friend NotInheritable Class EventHolder

        Friend NotInheritable Class CompletionEventHolder
            ''' <summary>
            ''' Shared, so one event serves the whole application domain; it starts unsignaled, so a
            ''' WaitOne call blocks until Set is called.
            ''' </summary>
            Friend Shared CompletionEvent As New System.Threading.ManualResetEvent(False)
        End Class

    End Class

    Public NotInheritable Class EmptyMarker
    End Class

    Friend NotInheritable Class CompanyContext
        Friend CurrentCompany As TALLEREX.Company = Nothing

        ''' <summary>
        ''' ThreadStatic gives each thread its own count; the initializer runs only on the thread
        ''' that runs the type's static initialization, but other threads also start at 0 because
        ''' that is the Integer default.
        ''' </summary>
        <ThreadStatic()>
        Private Shared _threadCount As Integer = 0

        Private Shared _instance As CompanyContext = Nothing
    End Class

    Partial Friend NotInheritable Class ValueHolder
        Private _value As Integer

        ''' <summary>
        ''' Private, so code outside ValueHolder must use the constructor that takes a value.
        ''' </summary>
        Private Sub New()
            SetValue(0)
        End Sub

        Friend Sub New(ByVal value As Integer)
            ' The value 0 is applied first and the requested value second, so any effect SetValue
            ' has for 0 happens before every construction.
            SetValue(0)
            SetValue(value)
        End Sub
    End Class

    Friend NotInheritable Class EmptyState
    End Class

    Friend NotInheritable Class PlaceholderType
    End Class

End Module
