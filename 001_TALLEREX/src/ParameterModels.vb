Module ParameterModels

  Partial Friend NotInheritable Class ChangeLogEntry
    Private _section As String
    Private _description As String
    Private _value As String
    Private _hasDetails As Boolean
    Private _detailTitle As String
    Private _detailLines As List(Of String)

    ''' <summary>
    ''' Entry without details: HasDetails is False and the title and lines are left unset.
    ''' </summary>
    Friend Sub New(ByVal entrySection As String, ByVal entryDescription As String, ByVal entryValue As String)
      Me.Section = entrySection
      Me.Description = entryDescription
      Me.Value = entryValue
      Me.HasDetails = False
    End Sub

    ''' <summary>
    ''' HasDetails is set True only here, so it tells which constructor built the entry.
    ''' </summary>
    Friend Sub New(ByVal entrySection As String, ByVal entryDescription As String, ByVal entryValue As String, ByVal entryDetailTitle As String, ByVal entryDetailLines As List(Of String))
      Me.Section = entrySection
      Me.Description = entryDescription
      Me.Value = entryValue
      Me.HasDetails = True
      Me.DetailTitle = entryDetailTitle
      Me.DetailLines = entryDetailLines
    End Sub
  End Class

End Module
