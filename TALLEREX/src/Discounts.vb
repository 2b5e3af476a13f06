Option Explicit On
Option Infer Off

Friend Module Discounts

    ''' <summary>
    ''' Discount Level Data Structure
    ''' </summary>
    Partial Friend NotInheritable Class DiscountLevel

#Region " Member Variables "

        Private _id As Integer
        Private _quantity As Decimal
        Private _discountPerc As Decimal

#End Region


#Region " Constructors "

        ''' <summary>
        ''' A percentage rejected by IsInvalidPercent is logged and the constructor
        ''' returns early, leaving id, quantity and percentage at zero.
        ''' </summary>
        Friend Sub New(ByVal id As Int16, ByVal quantity As Decimal, ByVal discountPerc As Decimal)

            If IsInvalidPercent(discountPerc) Then 'We have failed to set discount/price so return.
                Logger.WriteLog(Logger.LogLevel.ERROR, StringTable.Lookup(-1251970780) & discountPerc.ToString & StringTable.Lookup(-1251970804), 0, 0, 0)
                Exit Sub
            End If

            _id = id
            _quantity = quantity
            _discountPerc = discountPerc

        End Sub

        ''' <summary>
        ''' Copies the transport values as they are, without the percentage check the other
        ''' constructor applies.
        ''' </summary>
        Friend Sub New(ByVal levelToCopyFrom As AdvantageCommonCode.TransportClasses.TransportCategoryDiscountLevel)
            _id = levelToCopyFrom.levelId
            _quantity = levelToCopyFrom.quantity
            _discountPerc = levelToCopyFrom.discountPerc
        End Sub

#End Region

    End Class

    ''' <summary>
    ''' Discount Schedule Data Structure
    ''' </summary>
    Friend NotInheritable Class DiscountSchedule

#Region " Member Variables "
        Private _categoryId As Integer
        Private _levels As List(Of DiscountLevel)
        Private Shared _disLevs As Object = New Dictionary(Of Int16, List(Of DiscountLevel))
#End Region

        ''' <summary>
        ''' Create a schedule for a category from a collection of discount levels.
        ''' </summary>
        ''' <param name="categoryId">Parent Category ID for this schedule (The Key)</param>
        ''' <param name="levels">Collection of our discount levels</param>
        ''' <remarks></remarks>
        Friend Sub New(ByVal categoryId As String, ByVal levels As List(Of DiscountLevel))
            ' categoryId is converted to Integer on assignment, so a non-numeric string throws an
            ' InvalidCastException.
            Me._categoryId = categoryId
            Me._levels = levels
        End Sub

        ''' <summary>
        ''' Create a schedule for a category from pairs of quantity and discount percentage.
        ''' </summary>
        ''' <param name="categoryId">Parent Category ID for this schedule (The Key)</param>
        ''' <param name="levels">Quantity and discount percentage of each level, one after the other</param>
        ''' <remarks></remarks>
        Friend Sub New(ByVal categoryId As String, ByVal ParamArray levels As Decimal())
            ' Exactly ten levels are expected as quantity and percentage pairs; for example
            ' levels(6) and levels(7) are level 3's quantity and percentage.
            If levels.Count <> 20 Then
                Throw New ArgumentException(StringTable.Lookup(-1251970876))
            End If

            ' All ten percentages are checked before any level is built, so a bad value throws
            ' without creating a partial schedule.
            For lp As Integer = 0 To 9 Step 1
                If DiscountLevel.IsInvalidPercent(levels(lp * 2 + 1)) Then
                    Throw New ArgumentException(StringTable.Lookup(-1251970897))
                End If
            Next

            Me._categoryId = categoryId
            Me._levels = New List(Of DiscountLevel)

            For lp As Integer = 0 To 9 Step 1
                ' Level ids run 0 to 9 in the order the pairs were given.
                Dim level As New DiscountLevel(lp, levels(lp * 2), levels(lp * 2 + 1)) 'First value is quantity second value is discount percentage
                _levels.Add(level)
            Next
        End Sub

        Friend Sub New(ByVal schedule As AdvantageCommonCode.TransportClasses.TransportCategoryDiscountSchedule)

            'Lets define a new list and add the levels from the transport object to the internal data structure.
            Dim levels As New List(Of DiscountLevel)
            For Each level As AdvantageCommonCode.TransportClasses.TransportCategoryDiscountLevel In schedule.levels
                levels.Add(New DiscountLevel(level))
            Next

            Me._categoryId = schedule.productCategoryId
            Me._levels = levels
        End Sub

    End Class

End Module
