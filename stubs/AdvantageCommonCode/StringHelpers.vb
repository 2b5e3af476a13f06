' Stands in for the maker's common-code library (AdvantageCommonCode): its string extension and its
' shared message strings, only the members the program calls.
Imports System.Runtime.CompilerServices

Namespace AdvantageCommonCode

    Public Module StringExtensions
        ''' <summary>True for Nothing, an empty string or one of white space only.</summary>
        <Extension()>
        Public Function isNullEmptyOrWhiteSpace(text As String) As Boolean
            Return String.IsNullOrWhiteSpace(text)
        End Function
    End Module

    ''' <summary>The library's shared texts; their wording is not known here, so each is its own name.</summary>
    Public NotInheritable Class SharedString
        Public Shared ReadOnly Property addressBookSuccessfullyImported As String = NameOf(addressBookSuccessfullyImported)
        Public Shared ReadOnly Property addressBookFormTitle As String = NameOf(addressBookFormTitle)
    End Class

End Namespace
