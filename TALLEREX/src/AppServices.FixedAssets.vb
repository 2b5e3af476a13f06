''' <summary>The accounts lists loaded once for the fixed-asset forms.</summary>
Partial Friend NotInheritable Class AppServices

    Partial Friend NotInheritable Class MyForms

        ''' <summary>
        ''' Each of the four lists starts empty and is filled by callers through the instance that
        ''' Data returns.
        ''' </summary>
        Friend NotInheritable Class LookupData
            Public NominalCodes As New List(Of NominalFunctions.NominalCode)
            Public DepartmentCodes As New List(Of DepartmentFunctions.DepartmentCode)
            Public NominalCodesDirect As New List(Of NominalFunctions.NominalCode)
            Public SupplierCodesDirect As New List(Of SupplierFunctions.SupplierCode)
        End Class

        ''' <summary>
        ''' These department and nominal lists are separate from the ones in LookupData, even though
        ''' the names are close.
        ''' </summary>
        Friend NotInheritable Class CategoryLookups
            Public departmentCodes As New List(Of DepartmentFunctions.DepartmentCode)
            Public nominalCodeDirect As New List(Of NominalFunctions.NominalCode)
        End Class

        ''' <summary>
        ''' Both instances are created once and the fields are ReadOnly, so the references never
        ''' change, but any caller can add to or clear the lists inside.
        ''' </summary>
        Private Shared ReadOnly lookups As New LookupData
        Private Shared ReadOnly categories As New CategoryLookups

        ''' <summary>
        ''' Every call returns the same shared instance, so a change one caller makes is seen by all
        ''' others.
        ''' </summary>
        Friend Shared Function Data() As LookupData
            Return lookups
        End Function

        Friend Shared Function PricingCategory() As CategoryLookups
            Return categories
        End Function

    End Class

End Class
