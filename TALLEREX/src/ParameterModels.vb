Module ParameterModels

  Partial Friend NotInheritable Class ChangeLogEntry
    Private _section As String
    Private _description As String
    Private _value As String
    Private _hasDetails As Boolean
    Private _detailTitle As String
    Private _detailLines As List(Of String)

    ''' <summary>
    ''' Entry without details: HasCompanyFilter is False and the company field and codes are left unset.
    ''' </summary>
    Friend Sub New(ByVal entrySection As String, ByVal entryDescription As String, ByVal entryValue As String)
      Me.FieldName = entrySection
      Me.OldValue = entryDescription
      Me.NewValue = entryValue
      Me.HasCompanyFilter = False
    End Sub

    ''' <summary>
    ''' HasCompanyFilter is set True only here, so it tells which constructor built the entry.
    ''' </summary>
    Friend Sub New(ByVal entrySection As String, ByVal entryDescription As String, ByVal entryValue As String, ByVal entryDetailTitle As String, ByVal entryDetailLines As List(Of String))
      Me.FieldName = entrySection
      Me.OldValue = entryDescription
      Me.NewValue = entryValue
      Me.HasCompanyFilter = True
      Me.CompanyField = entryDetailTitle
      Me.CompanyCodes = entryDetailLines
    End Sub
  End Class

End Module
