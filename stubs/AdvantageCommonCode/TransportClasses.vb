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

    ''' <summary>One quantity break of a stock category's discount schedule, as the server keeps it.</summary>
    Public Class TransportCategoryDiscountLevel
        Public levelId As Integer
        Public quantity As Decimal
        Public discountPerc As Decimal
    End Class

    ''' <summary>A stock category's discount schedule, as the server keeps it.</summary>
    Public Class TransportCategoryDiscountSchedule
        Public productCategoryId As Integer
        Public levels As New List(Of TransportCategoryDiscountLevel)
    End Class

    ''' <summary>A file attached to a purchase order, as the server keeps it.</summary>
    <Serializable>
    Public Class AttachedDocument
        Public userEmailAddress As String
        Public userFullName As String
        Public userInitials As String
        Public attachDate As Date
        Public category As String
        Public name As String
        Public originalFilename As String
        Public localPath As String
        Public poGuid As String
        Public websiteKey As String
        Public filename As String
        Public fileUploaded As Boolean
        Public fileDownloaded As Boolean

        Public Sub New()
        End Sub

        Public Sub New(emailAddress As String, fullName As String, initials As String, attached As Date, category As String, fileName As String, localPath As String, poGuid As String)
            userEmailAddress = emailAddress
            userFullName = fullName
            userInitials = initials
            attachDate = attached
            Me.category = category
            name = fileName
            originalFilename = fileName
            Me.localPath = localPath
            Me.poGuid = poGuid
        End Sub
    End Class

    ''' <summary>Where the server filed an upload.</summary>
    Public Class SaveFileInformation
        Public filename As String
        Public fileUploaded As Boolean
    End Class

    ''' <summary>A request about documents, transactions or files, for one of the program's modules.</summary>
    Public Class GeneralRequestMessage
        Public command As String
        Public emailAddress As String
        Public document As AttachedDocument
        Public fileContent As Byte()
        Public relatedModule As Integer
        Public relatedObjectId As Integer
        Public transactions As Object
        Public linkToPoc As Boolean
    End Class

    Public Class GeneralResponseMessage
        Public operationSucceeded As Boolean
        Public message As String = String.Empty
        Public serverFilename As String
        Public fileUploaded As Boolean
        Public fileContent As Byte()
    End Class

End Namespace
