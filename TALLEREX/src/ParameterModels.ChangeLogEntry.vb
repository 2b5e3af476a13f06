Partial Module ParameterModels

  Partial Friend NotInheritable Class ChangeLogEntry

    ''' <summary>The field the change is made to.</summary>
    Friend Property FieldName As String
      Get
        Return _section
      End Get
      Set(value As String)
        _section = value
      End Set
    End Property

    ''' <summary>The value the field holds before the change.</summary>
    Friend Property OldValue As String
      Get
        Return _description
      End Get
      Set(value As String)
        _description = value
      End Set
    End Property

    ''' <summary>The value the field holds after the change.</summary>
    Friend Property NewValue As String
      Get
        Return _value
      End Get
      Set(value As String)
        _value = value
      End Set
    End Property

    ''' <summary>Whether the change is limited to the records of some companies.</summary>
    Friend Property HasCompanyFilter As Boolean
      Get
        Return _hasDetails
      End Get
      Set(value As Boolean)
        _hasDetails = value
      End Set
    End Property

    ''' <summary>The field that holds a record's company code.</summary>
    Friend Property CompanyField As String
      Get
        Return _detailTitle
      End Get
      Set(value As String)
        _detailTitle = value
      End Set
    End Property

    ''' <summary>The company codes whose records are changed.</summary>
    Friend Property CompanyCodes As List(Of String)
      Get
        Return _detailLines
      End Get
      Set(value As List(Of String))
        _detailLines = value
      End Set
    End Property

  End Class

End Module
