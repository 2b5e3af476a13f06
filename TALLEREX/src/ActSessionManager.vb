' Manages one shared ACT! session (Act.Framework) and runs company and contact lookups through it.
' LogOnFromSettings reads per-company settings and passes them to LogOn, which creates the shared
' Session on first use. Every lookup member reads that shared Session directly, so a log-on must
' succeed before any of them is called, and LogOff ends it. The date lookups filter a created or
' modified field over a window that starts a given number of minutes before now and ends at
' FarFuture.
Imports Act.Framework
Imports Act.Framework.Companies
Imports Act.Framework.Contacts
Imports Act.Framework.Database
Imports Act.Framework.MutableEntities
Imports AdvantageCommonCode

Public NotInheritable Class ActSessionManager
    ''' <summary>
    ''' Shared by every member. LogOn creates it on first use, and only LogOff sets it back to
    ''' Nothing, after logging off. The Find and Get members use it without a null check.
    ''' </summary>
    Friend Shared Session As ActFramework = Nothing
    ''' <summary>
    ''' Open upper bound for the date-range filters, so a window that starts N minutes ago takes in
    ''' every later timestamp.
    ''' </summary>
    Friend Shared FarFuture As DateTime = New DateTime(9999, 1, 1)

    Friend Shared Sub LogOnFromSettings()
        ' Each setting key is a looked-up prefix plus the current company's key suffix, so each
        ' company keeps its own switch, database path and credentials.
        Dim enabled As Boolean = Settings.getBooleanValue(StringTable.Lookup(-1251480948) + CompanyKeySuffix.ForCompany(AppEnvironment.Company.GetKey()))
        Dim databasePath As String = Settings.getValue(StringTable.Lookup(-1251480965) + CompanyKeySuffix.ForCompany(AppEnvironment.Company.GetKey()))
        Dim userName As String = Settings.getValue(StringTable.Lookup(-1251481007) + CompanyKeySuffix.ForCompany(AppEnvironment.Company.GetKey()))
        Dim password As String = Settings.getValue(StringTable.Lookup(-1251481017) + CompanyKeySuffix.ForCompany(AppEnvironment.Company.GetKey()))
        If enabled Then
            Logger.WriteLog(Logger.LogLevel.INFO, StringTable.Lookup(-1251481039) + databasePath + StringTable.Lookup(-1251481063) + userName + StringTable.Lookup(-1251481103), 63000, 0, 0)
            LogOn(databasePath, userName, password)
        Else
            ' When the integration is switched off for this company, the failure is logged and
            ' also raised as a RecoverableException rather than returning quietly.
            Logger.WriteLog(Logger.LogLevel.WARNING, StringTable.Lookup(-1251481095), 63001, 0, 0)
            Throw New RecoverableException(StringTable.Lookup(-1251481095))
        End If
    End Sub

    Friend Shared Sub LogOn(ByVal databasePath As String, ByVal userName As String, ByVal password As String)
        ' An existing framework object is reused. If it is already logged on, the call returns
        ' without using the new path or credentials.
        If Session Is Nothing Then
            Session = New ActFramework
        End If
        Try
            If Not Session.IsLoggedOn Then
                Session.LogOn(databasePath, userName, password)
            End If
        Catch ex As PADObjectException
            ' Framework log-on failures are rewrapped as RecoverableException, keeping only the
            ' original message text.
            Throw New RecoverableException(StringTable.Lookup(-1251481177) + ex.Message)
        End Try
    End Sub

    Friend Shared Sub LogOff()
        ' A framework object that exists but is not logged on is left in place, not cleared.
        If Session IsNot Nothing AndAlso Session.IsLoggedOn Then
            Session.LogOff()
            Session = Nothing
        End If
    End Sub

    Friend Shared Function FindFieldReference(ByVal recordKind As RecordType, ByVal fieldName As String) As String
        Dim reference As String = String.Empty
        Dim fields As FieldDescriptorCollection = Session.Fields.GetFields(recordKind)
        ' Scans every field without stopping early, so if names repeat the last match wins. If
        ' nothing matches, the empty string is returned.
        For Each field As FieldDescriptor In fields
            If field.Name = fieldName Then
                reference = field.TableName + StringTable.Lookup(-1251481268) + field.ColumnName
            End If
        Next
        Return reference
    End Function

    Friend Shared Function GetFieldValue(ByVal entity As MutableEntity, ByVal fieldName As String) As String
        ' Always resolves the name against Contact field descriptors, whatever kind of entity is
        ' passed.
        Dim reference As String = FindFieldReference(RecordType.Contact, fieldName)
        Return CStr(entity.Fields(reference, True))
    End Function

    Friend Shared Function FindCompaniesByValue(ByVal value As String, ByVal fieldName As String) As CompanyList
        Dim descriptor As CompanyFieldDescriptor = Session.Companies.GetCompanyFieldDescriptor(fieldName, FieldNameType.Database)
        ' A single Equals criterion on the named database field. The first argument passed to
        ' GetCompanies is Nothing.
        Return Session.Companies.GetCompanies(Nothing, New IFilterCriteria() {New ComparisonFilterCriteria(descriptor, ComparisonFilterCriteria.Operation.Equals, value)})
    End Function

    Friend Shared Function FindCompaniesCreatedSince(ByVal minutes As Integer) As CompanyList
        Dim descriptor As CompanyFieldDescriptor = Session.Companies.GetCompanyFieldDescriptor(StringTable.Lookup(-1251481299), FieldNameType.Database)
        ' Example: minutes = 30 at 10:00 gives a window from 09:30 to FarFuture. A negative value
        ' moves the start into the future.
        Return Session.Companies.GetCompanies(Nothing, New IFilterCriteria() {New DateFilterCriteria(descriptor, Now.AddMinutes(minutes * -1), FarFuture)})
    End Function

    Friend Shared Function FindCompaniesModifiedSince(ByVal minutes As Integer) As CompanyList
        Dim descriptor As CompanyFieldDescriptor = Session.Companies.GetCompanyFieldDescriptor(StringTable.Lookup(-1251481344), FieldNameType.Database)
        Return Session.Companies.GetCompanies(Nothing, New IFilterCriteria() {New DateFilterCriteria(descriptor, Now.AddMinutes(minutes * -1), FarFuture)})
    End Function

    Friend Shared Function FindContactsCreatedSince(ByVal minutes As Integer) As ContactList
        Dim descriptor As ContactFieldDescriptor = Session.Contacts.GetContactFieldDescriptor(StringTable.Lookup(-1251481371), FieldNameType.Database)
        Return Session.Contacts.GetContacts(Nothing, New IFilterCriteria() {New DateFilterCriteria(descriptor, Now.AddMinutes(minutes * -1), FarFuture)})
    End Function

    Friend Shared Function FindContactsModifiedSince(ByVal minutes As Integer) As ContactList
        Dim descriptor As ContactFieldDescriptor = Session.Contacts.GetContactFieldDescriptor(StringTable.Lookup(-1251481384), FieldNameType.Database)
        Return Session.Contacts.GetContacts(Nothing, New IFilterCriteria() {New DateFilterCriteria(descriptor, Now.AddMinutes(minutes * -1), FarFuture)})
    End Function

    Friend Shared Function GetCompanyContacts(ByVal targetCompany As Act.Framework.Companies.Company) As ContactList
        Return targetCompany.GetLinkedContacts(Nothing)
    End Function

    Friend Shared Function GetContactCompany(ByVal targetContact As Contact) As CompanyList
        Return targetContact.GetLinkedCompany()
    End Function
End Class
