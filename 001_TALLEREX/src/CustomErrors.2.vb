Partial Public Module CustomErrors

    Partial Friend NotInheritable Class ReservedMarker

        ''' <summary>Clears the marker after the accounts session is reset; the marker holds no state of its own.</summary>
        Friend Shared Sub Reset()
        End Sub

    End Class

End Module
