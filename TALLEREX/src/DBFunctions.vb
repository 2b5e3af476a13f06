' Keeps one shared SQL Server connection for the program and answers lookups of reference IDs over
' it. openDBConnection builds the connection string from the dbServer, dbName, dbUser and
' dbPassword settings and opens sqlConn. Every lookup, the CRM user query and the alias members
' then run on that same connection, so it must be open before they are called; GetCrmUserId is the
' exception and opens it itself. IDs that have been looked up are kept in module fields, or in
' dictionaries keyed by status or type text, and are reused on later calls. CreateBackup and
' ReleaseBackup share the backupFolder path, and CrmContactRef holds one CRM record's id and
' column values.
Imports System.Data.SqlClient
Imports AdvantageCommonCode

Public NotInheritable Class SageLicenceException : Inherits RecoverableException
  Public Sub New()
    MyBase.New()
  End Sub
  Public Sub New(ByVal message As String)
    MyBase.New(message)
  End Sub
End Class

Module DatabaseConfig
  ''' <summary>
  ''' This one connection is used by every member of the module, and by callers through the
  ''' LocalDBConnection, Connection and crmConnection properties; it is Nothing until
  ''' openDBConnection runs.
  ''' </summary>
  Friend sqlConn As SqlConnection

#Region " Connection Opening/Closing "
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
    ' Only the cashflow group and cash status flags are cleared here; the credit status ID, both
    ' dictionaries and crmUserId keep the values read on earlier connections.
    cashflowGroupIDRetrieved = False
    status_Cash_ID_Retrieved = False
  End Sub

  Friend Sub closeDBConnection()
    sqlConn.Close()
  End Sub

  Friend Function getCashflowGroupID() As Integer
    ' The lookup runs while cashflowGroupIDRetrieved is False, which is the state openDBConnection
    ' leaves it in.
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
        ' The reader is closed before throwing because the connection carries only one open
        ' reader, and later commands on sqlConn would fail while it stayed open.
        cashflowGroupDataReader.Close()
        Throw New FatalException("The active data cashflow_group value selected in the program's SETTINGS (" & activeDataCashflowGroup & ") was not found in the database's CASHFLOW_GROUPS table.")
      End If

      cashflowGroupDataReader.Close()

    End If

    Return cashflowGroupID
  End Function

  Friend Function getInvoiceStatus_Cash_ID() As Integer
    If Not status_Cash_ID_Retrieved Then

      Dim status_CASH_SQLCommand As New SqlCommand("select ID from INVOICE_STATUS where STATUS = 'CLS' and FISCAL = 1", sqlConn)

      ' With no matching row, ExecuteScalar returns Nothing, which CType turns into 0, and that 0
      ' is cached like a real ID until openDBConnection clears the flag.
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
    ' The dictionary is made on first use, each distinct status text costs one query, and later
    ' calls read from the dictionary. Keys are case-sensitive, so "cls" and "CLS" are cached
    ' separately.
    If status_ID_Cache Is Nothing Then status_ID_Cache = New Dictionary(Of String, Integer)

    If Not status_ID_Cache.ContainsKey(status) Then

      Dim selectStatusIDCommand As New SqlCommand("select ID from INVOICE_STATUS where STATUS = @status", sqlConn)
      selectStatusIDCommand.Parameters.AddWithValue("@status", status)

      ' An unknown status is stored as 0 and returned on every later call with that text.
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
    ' The Object argument is compared with True late-bound, so True, or a value that converts to
    ' True, gives an empty string and anything else gives Nothing.
    If value = True Then
      Return ""
    Else
      Return Nothing
    End If
  End Function

#End Region

#Region " Other names the callers use "
  ' The CRM database's connection under the names the CRM link and customer jobs use.
  Friend Sub GetLocalDBConnection()
    openDBConnection()
  End Sub
  Friend Sub OpenConnection()
    openDBConnection()
  End Sub
  Friend Sub CloseLocalDBConnection()
    closeDBConnection()
  End Sub
  Friend Sub CloseConnection()
    closeDBConnection()
  End Sub
  Friend ReadOnly Property LocalDBConnection As SqlConnection
    Get
      Return sqlConn
    End Get
  End Property
  Friend ReadOnly Property Connection As SqlConnection
    Get
      Return sqlConn
    End Get
  End Property
  Friend ReadOnly Property crmConnection As SqlConnection
    Get
      Return sqlConn
    End Get
  End Property

  Private crmUserId As Integer = -1

  ''' <summary>
  ''' The CRM user the program signs in as (the dbUser setting), looked up once per connection in
  ''' the CRM's users table; 0 when there is no such user.
  ''' </summary>
  Friend Function GetCrmUserId() As Integer
    ' A negative id means no lookup has run yet; a missing or closed connection also forces a
    ' fresh lookup, after reopening it.
    If crmUserId < 0 OrElse sqlConn Is Nothing OrElse sqlConn.State <> ConnectionState.Open Then
      If sqlConn Is Nothing OrElse sqlConn.State <> ConnectionState.Open Then openDBConnection()
      Dim command As New SqlCommand("select User_UserId from Users where User_Logon = @logon", sqlConn)
      command.Parameters.AddWithValue("@logon", Settings.getValue("dbUser"))
      crmUserId = CType(command.ExecuteScalar(), Integer)
    End If
    Return crmUserId
  End Function

  Friend Function CurrentUserId() As Integer
    Return GetCrmUserId()
  End Function

  ''' <summary>The priority new CRM contacts get: the CRM's lowest (none set).</summary>
  Friend Function DefaultPriority() As Integer
    Return 0
  End Function

  Private backupFolder As String

  ''' <summary>
  ''' Copies the accounts data folder's sales ledger tables (SALES.*) to a dated folder in the
  ''' program's data folder before a customer sync changes them. No data folder or no tables
  ''' throws, so the sync stops.
  ''' </summary>
  Friend Sub CreateBackup()
    Dim dataFolder As String = Settings.getValue("SAGEACCOUNTSDIRECTORY")
    Dim tables = IO.Directory.GetFiles(dataFolder, "SALES*.*")
    If tables.Length = 0 Then Throw New IO.FileNotFoundException("SALES", dataFolder)
    ' The folder name carries a timestamp to the second, so two backups made in the same second
    ' share one folder, and the overwrite flag on File.Copy lets the second replace the first's
    ' files.
    backupFolder = IO.Path.Combine(Settings.DataFolder, "SalesBackup_" & Now.ToString("yyyyMMddHHmmss"))
    IO.Directory.CreateDirectory(backupFolder)
    For Each table In tables
      IO.File.Copy(table, IO.Path.Combine(backupFolder, IO.Path.GetFileName(table)), True)
    Next
  End Sub

  ''' <summary>Ends the sync's hold on its backup; the copy stays on disk for a manual restore.</summary>
  Friend Sub ReleaseBackup()
    ' backupFolder is Nothing when no backup was made or it was already released, and then nothing
    ' is logged.
    If backupFolder IsNot Nothing Then Logger.WriteLog(Logger.LogLevel.INFO, "Sales ledger backup kept in " & backupFolder, 0, 0, 0)
    backupFolder = Nothing
  End Sub
#End Region

  Friend MustInherit Class CrmContactRef
    Private isLoaded As Boolean
    Private contactID As Integer
    Private fieldValues As Dictionary(Of String, Object)

    Protected Sub New()
    End Sub

    ' The record's CRM id, its column values by name and whether it was read from the database.
    Friend ReadOnly Property RecordId As Integer
      Get
        Return contactID
      End Get
    End Property
    Friend Sub SetRecordId(ByVal id As Integer)
      contactID = id
    End Sub
    ''' <summary>
    ''' Returns the live dictionary, creating it on the first call, so edits made through the result
    ''' change the record's values.
    ''' </summary>
    Friend Function Fields() As Dictionary(Of String, Object)
      If fieldValues Is Nothing Then fieldValues = New Dictionary(Of String, Object)
      Return fieldValues
    End Function
    Friend Sub SetFields(ByVal values As Dictionary(Of String, Object))
      ' Copies the entries into a new dictionary, so later changes to the caller's dictionary do
      ' not reach the record; a Nothing argument throws.
      fieldValues = New Dictionary(Of String, Object)(values)
    End Sub
    Friend Sub SetLoaded(ByVal loaded As Boolean)
      isLoaded = loaded
    End Sub
    Friend ReadOnly Property Loaded As Boolean
      Get
        Return isLoaded
      End Get
    End Property
  End Class

End Module
