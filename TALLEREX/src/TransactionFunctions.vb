Imports TALLEREX.Constants

''' <summary>
''' The accounts package's transaction types and the program's views over its transactions.
''' </summary>
Public Module TransactionFunctions

    ''' <summary>Transaction types, numbered as the accounts package numbers them.</summary>
    Public Enum TransactionTypes
        sdoSI = 1
        sdoSC = 2
        sdoSR = 3
        sdoSA = 4
        sdoSD = 5
        sdoPI = 6
        sdoPC = 7
        sdoPP = 8
        sdoPA = 9
        sdoPD = 10
        sdoBP = 11
        sdoBR = 12
        sdoCP = 13
        sdoCR = 14
        sdoJD = 15
        sdoJC = 16
    End Enum

    ''' <summary>A transaction type with its two-letter name, e.g. sdoSI and "SI".</summary>
    Public Structure TransactionTypeLabel
        Public type As TransactionTypes
        Public name As String
    End Structure

    ''' <summary>The number of a tax code written as "T1", "T1 20%" or "1"; text that names none is refused.</summary>
    Friend Function getTaxCodeNumber(ByVal text As String) As Integer
        Dim digits = System.Text.RegularExpressions.Regex.Match(If(text, String.Empty).Trim(), "^[Tt]?(\d+)")
        If Not digits.Success Then Throw New ArgumentException("No tax code in " & text)
        Return CInt(digits.Groups(1).Value)
    End Function

    ''' <summary>The number an analysis code holds; one that holds none is refused.</summary>
    Friend Function getAnalysisCodeValue(ByVal analysisCode As Object) As Decimal
        Dim value As Decimal
        If Not Decimal.TryParse(CStr(analysisCode), Globalization.NumberStyles.Number, Globalization.CultureInfo.InvariantCulture, value) Then
            Throw New AdvantageCommonCode.FatalException("The analysis code " & CStr(analysisCode) & " holds no number.")
        End If
        Return value
    End Function

    ''' <summary>
    ''' The open transactions of one type, outstanding amount not zero, grouped by customer. Headers
    ''' whose account is not a known customer are left out.
    ''' </summary>
    Friend Function GetOutstandingTransactions(ByVal filter As AccountFilter, ByVal type As TransactionTypes) As Dictionary(Of CustomerFunctions.Customer, List(Of HeaderData))
        Dim customers As Dictionary(Of String, CustomerFunctions.Customer) = CustomerFunctions.Customer.getCustomers(filter, False, True, OpenStatus.All, Nothing).ToDictionary(Function(c) c.ACCOUNT_REF, StringComparer.OrdinalIgnoreCase)
        Dim outstanding As New Dictionary(Of CustomerFunctions.Customer, List(Of HeaderData))
        For Each header In TransactionLoader.LoadHeaderData()
            If header.typeAsSdoInteger = type AndAlso header.outstandingAmount <> 0 AndAlso customers.ContainsKey(header.ACCOUNT_REF) Then
                Dim customer = customers(header.ACCOUNT_REF)
                If Not outstanding.ContainsKey(customer) Then outstanding.Add(customer, New List(Of HeaderData))
                outstanding(customer).Add(header)
            End If
        Next
        Return outstanding
    End Function


    ''' <summary>Which transaction types go which way: bank, credit, outward and cash-book-linked types.</summary>
    Friend NotInheritable Class TransactionTypeRules

        Private Shared ReadOnly bankTypes As TransactionTypes() = {TransactionTypes.sdoSR, TransactionTypes.sdoSA, TransactionTypes.sdoPP, TransactionTypes.sdoPA, TransactionTypes.sdoBP, TransactionTypes.sdoBR, TransactionTypes.sdoCP, TransactionTypes.sdoCR}
        Private Shared ReadOnly creditTypes As TransactionTypes() = {TransactionTypes.sdoSI, TransactionTypes.sdoSD, TransactionTypes.sdoPC, TransactionTypes.sdoBR, TransactionTypes.sdoCR, TransactionTypes.sdoJC}
        Private Shared ReadOnly outwardTypes As TransactionTypes() = {TransactionTypes.sdoSC, TransactionTypes.sdoPI, TransactionTypes.sdoPP, TransactionTypes.sdoPA, TransactionTypes.sdoBP, TransactionTypes.sdoCP, TransactionTypes.sdoJD}

        ''' <summary>Receipts and payments of both ledgers and the bank's own: the types that move a bank account.</summary>
        Friend Shared Function IsBankTransaction(ByVal type As TransactionTypes) As Boolean
            Return bankTypes.Contains(type)
        End Function

        ''' <summary>The types whose split nominal is credited.</summary>
        Friend Shared Function IsCredit(ByVal type As TransactionTypes) As Boolean
            Return creditTypes.Contains(type)
        End Function

        ''' <summary>Whether the split is a debit on its nominal account.</summary>
        Friend Shared Function isDebit(ByVal split As SplitData, ByVal nominal As NominalFunctions.NominalCode) As Boolean
            Return Not IsCredit(CType(split.typeAsSdoInteger, TransactionTypes))
        End Function

        ''' <summary>Money going out: costs, credits given, payments and debit journals.</summary>
        Friend Shared Function isTransactionTypeDirectionOut(ByVal type As TransactionTypes) As Boolean
            Return outwardTypes.Contains(type)
        End Function

        ''' <summary>Bank entries and the bank adjustments posted as journals (15, 16).</summary>
        Friend Shared Function isTransactionTypeWhereCashBookIsLinked(ByVal type As TransactionTypes) As Boolean
            Return (type >= TransactionTypes.sdoBP AndAlso type <= TransactionTypes.sdoCR) OrElse type = TransactionTypes.sdoJD OrElse type = TransactionTypes.sdoJC
        End Function

        ''' <summary>A split posted to the debit side of the nominal account.</summary>
        Friend Shared Function isCoaTransaction(ByVal split As SplitData, ByVal nominal As NominalFunctions.NominalCode) As Boolean
            Return split.netAmountDebit <> 0
        End Function
    End Class

    ''' <summary>The number of a tax code written as "T1" or "1"; other text throws FormatException.</summary>
    Friend Function ParseTaxCode(ByVal text As String) As Integer
        Dim digits = If(text, String.Empty).Trim().TrimStart("T"c, "t"c)
        Return Integer.Parse(digits)
    End Function

End Module
