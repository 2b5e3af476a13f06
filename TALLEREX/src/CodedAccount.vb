''' <summary>
''' A record the code edits change (an account, a product): its inactive flag, the flag typed for it
''' (its own until changed) and its row in the edit's grid.
''' </summary>
Public MustInherit Class EditableRecord
    Inherits SageDataObject

    Public INACTIVE_FLAG As Integer
    Private newInactive As Integer?
    Friend codeGridRowNumber As Integer = -1

    Friend Property new_INACTIVE_FLAG As Integer
        Get
            Return If(newInactive, INACTIVE_FLAG)
        End Get
        Set(ByVal value As Integer)
            newInactive = value
        End Set
    End Property

End Class

''' <summary>
''' An account with a code and a name (nominal, supplier, customer). In the code edits and merges it
''' carries the code and name typed for it (its own until changed).
''' </summary>
Public MustInherit Class CodedAccount
    Inherits EditableRecord

    Public ACCOUNT_REF As String = String.Empty
    Public NAME As String = String.Empty

    ''' <summary>The account's code and name under the names the account lists look for.</summary>
    Public ReadOnly Property Account_Number As String
        Get
            Return ACCOUNT_REF
        End Get
    End Property

    Public ReadOnly Property Account_Name As String
        Get
            Return NAME
        End Get
    End Property

    Private newRef, newName As String

    Friend Property new_ACCOUNT_REF As String
        Get
            Return If(newRef, ACCOUNT_REF)
        End Get
        Set(ByVal value As String)
            newRef = value
        End Set
    End Property

    Friend Property new_NAME As String
        Get
            Return If(newName, NAME)
        End Get
        Set(ByVal value As String)
            newName = value
        End Set
    End Property

End Class
