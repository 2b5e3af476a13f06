Imports System.Data.SqlClient
Imports AdvantageCommonCode

''' <summary>
''' Sealed subclass of RecoverableException, so any handler that catches RecoverableException also
''' catches this.
''' </summary>
Public NotInheritable Class SageLicenceException : Inherits RecoverableException
  Public Sub New()
    MyBase.New()
  End Sub
  Public Sub New(ByVal message As String)
    MyBase.New(message)
  End Sub
End Class

Module DatabaseConfig
  Friend sqlConn As SqlConnection

#Region " Connection Opening/Closing "
  ''' <summary>
  ''' These caches are module-level and outlive a connection. openDBConnection resets only the
  ''' cashflow and cash-status flags, so the credit ID and both dictionaries keep their values
  ''' across reconnects.
  ''' </summary>
  Private cashflowGroupIDRetrieved As Boolean = False
  Private cashflowGroupID As Integer
  Private status_Cash_ID_Retrieved As Boolean = False
  Private status_Cash_ID As Integer
  Private status_Credit_ID_Retrieved As Boolean = False
  Private status_Credit_ID As Integer
  Private status_ID_Cache As Dictionary(Of String, Integer)
  Private invoiceTypeIDCache As Dictionary(Of String, Integer)

  Friend Sub openDBConnection()

    Dim dbServer As String = AdvantageCommonCode.Settings.getValue("dbServer")
    Dim dbName As String = AdvantageCommonCode.Settings.getValue("dbName")
    Dim dbUser As String = AdvantageCommonCode.Settings.getValue("dbUser")
    Dim dbPassword As String = AdvantageCommonCode.Settings.getValue("dbPassword")

    Dim connectionString As String = "server=" & dbServer & ";database=" & dbName & ";user id=" & dbUser & ";password=" & dbPassword

    sqlConn = New SqlConnection(connectionString)
    sqlConn.Open()
    cashflowGroupIDRetrieved = False
    status_Cash_ID_Retrieved = False
  End Sub

  Friend Sub closeDBConnection()
    ' openDBConnection must have run first, because sqlConn is only assigned there.
    sqlConn.Close()
  End Sub

  Friend Function getCashflowGroupID() As Integer
    If Not cashflowGroupIDRetrieved Then
      cashflowGroupID = 0 'indicates the cashflowGroup value hasn't been retrieved from the database yet

      'Get the activeDataCashflowGroup from the SETTINGS table 
      Dim activeDataCashflowGroup As String = Settings.getValue("activeDataCashflowGroup")

      Dim cashflowGroupSQLCommand As New SqlCommand("select ID from CASHFLOW_GROUP where CASHFLOW_GROUP = @cashflowGroup", sqlConn)
      cashflowGroupSQLCommand.Parameters.AddWithValue("@cashflowGroup", activeDataCashflowGroup)
      Dim cashflowGroupDataReader As SqlDataReader = cashflowGroupSQLCommand.ExecuteReader()

      If cashflowGroupDataReader.Read() Then
        cashflowGroupID = cashflowGroupDataReader.Item(0) 'bind the cashflowGroupID variable to the result of the query 
      Else
        ' This is fatal rather than recoverable: imports cannot go ahead without a valid active
        ' cashflow group.
        Throw New FatalException("The active data cashflow_group value selected in the program's SETTINGS (" & activeDataCashflowGroup & ") was not found in the database's CASHFLOW_GROUPS table.")
      End If

      ' The reader is closed before the shared connection is used again, since a SqlConnection
      ' allows one open reader at a time by default.
      cashflowGroupDataReader.Close()

    End If

    Return cashflowGroupID
  End Function

  Friend Function getInvoiceStatus_Cash_ID() As Integer
    If Not status_Cash_ID_Retrieved Then

      Dim status_CASH_SQLCommand As New SqlCommand("select ID from INVOICE_STATUS where STATUS = 'CLS' and FISCAL = 1", sqlConn)

      ' ExecuteScalar returns Nothing when no row matches, and CType turns that into 0, so a
      ' missing status is cached as 0.
      status_Cash_ID = CType(status_CASH_SQLCommand.ExecuteScalar(), Integer)
      status_Cash_ID_Retrieved = True
    End If

    Return status_Cash_ID
  End Function

  Friend Function getInvoiceStatus_Credit_ID() As Object
    If Not status_Credit_ID_Retrieved Then

      Dim status_CREDIT_SQLCommand As New SqlCommand("select ID from INVOICE_STATUS where STATUS = 'CLS' and FISCAL is NULL", sqlConn)

      status_Credit_ID = CType(status_CREDIT_SQLCommand.ExecuteScalar(), Integer)
      status_Credit_ID_Retrieved = True
    End If

    Return status_Credit_ID
  End Function

  Friend Function getStatusID(ByVal status As String) As Integer
    ' Keys use the default case-sensitive comparer. An unknown status is cached as 0 and is not
    ' queried again.
    If status_ID_Cache Is Nothing Then status_ID_Cache = New Dictionary(Of String, Integer)

    If Not status_ID_Cache.ContainsKey(status) Then

      Dim selectStatusIDCommand As New SqlCommand("select ID from INVOICE_STATUS where STATUS = @status", sqlConn)
      selectStatusIDCommand.Parameters.AddWithValue("@status", status)

      status_ID_Cache(status) = CType(selectStatusIDCommand.ExecuteScalar, Integer)
    End If

    Return status_ID_Cache(status)
  End Function

  Friend Function getInvoiceTypeID(ByVal type As String) As Integer
    If invoiceTypeIDCache Is Nothing Then invoiceTypeIDCache = New Dictionary(Of String, Integer)

    If Not invoiceTypeIDCache.ContainsKey(type) Then

      Dim selectInvoiceIDCommand As New SqlCommand("select Id from INVOICE_TYPE where type = @type", sqlConn)
      selectInvoiceIDCommand.Parameters.AddWithValue("@type", type)

      invoiceTypeIDCache(type) = CType(selectInvoiceIDCommand.ExecuteScalar, Integer)
    End If

    Return invoiceTypeIDCache(type)
  End Function

  Friend Function getFlagValue(ByVal value As Object) As String
    ' True gives a non-Nothing string and anything equal to False gives Nothing. Callers test for
    ' Nothing, not content.
    If value = True Then
      Return ""
    Else
      Return Nothing
    End If
  End Function

#End Region

  ''' <summary>
  ''' Only a derived class can create this, because the constructor is protected.
  ''' </summary>
  Friend MustInherit Class CrmContactRef
    Private isLoaded As Boolean
    Private contactID As Integer
    Private fieldValues As Dictionary(Of String, Object)

    Protected Sub New()
    End Sub
  End Class

End Module
