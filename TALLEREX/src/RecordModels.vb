''' <summary>
''' Holds record model classes: a sealed ledger record type built on SageDataObject, and a small
''' wrapper around a list of identifier strings.
''' </summary>
Public Module RecordModels

    Public NotInheritable Class SageRecord
        Inherits TALLEREX.SageDataObject
        Private accountRef As String
        Private name As String
        Private address1 As String
        Private address2 As String
        Private address3 As String
        Private address4 As String
        Private itemsNet As Decimal
        Private orderDate As Date
        Private reference As String
        Private deliveryStatus As Int16
        Private orderNumber As Int32
        Private invoiceNumber As Int32
        Private dueDate As Date
        Private printed As Int16
        Private posted As Int16
        Private status As Int16
        Private currency As Int16
        Private contactName As String
        Private telephone As String
        Private notes As String
        Private projectId As Int32
        Private taker As String
        Private orderType As Byte
        Private recordCreateDate As Date
        Private costCodeId As Int32
        Private taxCode As Int16
        Private department As Int16
        Private supplierRef As String
        Private deliveryName As String
        Private lineCount As Int32
        Private uniqueId As UInt32

        Public Sub New()

            ' The base constructor receives 0. toCode and getRecordNumber read Code and
            ' recordNumber, which this class does not declare, so they come from SageDataObject.
            MyBase.New(0)

        End Sub


        Public Overrides Function toCode() As String
            Return Me.Code
        End Function
        Friend Overrides Function getRecordNumber() As Integer
            ' If recordNumber has a wider or fractional type, CInt rounds halves to even and
            ' throws OverflowException outside the Integer range.
            Return CInt(Me.recordNumber)
        End Function
    End Class

    Friend NotInheritable Class IdentifierList

        Private identifiers As List(Of String) = Nothing

        Friend Sub New(ByVal values As List(Of String))
            ' The constructor stores the caller's list reference, so later changes to that list
            ' are seen through identifiers.
            identifiers = values
        End Sub

    End Class

End Module
