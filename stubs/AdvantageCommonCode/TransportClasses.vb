' Stand-in for the maker's transport classes (AdvantageCommonCode.TransportClasses, not served):
' the objects the program saves on and loads from the maker's server.
Namespace AdvantageCommonCode.TransportClasses

    ''' <summary>For each customer account, the stock codes it may not buy.</summary>
    Public Class TransportProductRestrictions
        Public restrictions As Dictionary(Of String, List(Of String))
    End Class

    ''' <summary>The stock-category discounts.</summary>
    Public Class TransportStockCategoryDiscounts
    End Class

End Namespace
