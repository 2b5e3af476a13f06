''' <summary>
''' Holds an account reference, balance, credit limit and on-hold flag behind getter and setter
''' pairs that store values without checking them. The constructor clears the hold flag through its
''' own setter, so a new instance starts not on hold, with the reference Nothing and both amounts
''' zero until they are set.
''' </summary>
Friend Class AccountInfo
    Private _accountRef As String
    Private _balance As Decimal
    Private _creditLimit As Decimal
    Private _isOnHold As Boolean

    Public Sub New()
        SetIsOnHold(False)
    End Sub

    Friend Function GetAccountRef() As String
        Return _accountRef
    End Function

    Friend Sub SetAccountRef(ByVal value As String)
        _accountRef = value
    End Sub

    Friend Function GetBalance() As Decimal
        Return _balance
    End Function

    Friend Sub SetBalance(ByVal value As Decimal)
        _balance = value
    End Sub

    Friend Function GetCreditLimit() As Decimal
        Return _creditLimit
    End Function

    Friend Sub SetCreditLimit(ByVal value As Decimal)
        _creditLimit = value
    End Sub

    Friend Function GetIsOnHold() As Boolean
        Return _isOnHold
    End Function

    Friend Sub SetIsOnHold(ByVal value As Boolean)
        _isOnHold = value
    End Sub
End Class
