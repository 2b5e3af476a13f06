Imports Newtonsoft.Json

''' <summary>
''' The fixed-asset register: each asset bought on a supplier invoice with its cost, its
''' depreciation so far, what is left to depreciate, whether it is sold and its disposal notes.
''' The register is kept in a file of the program's data folder; an asset is found by its id or by
''' its reference (the invoice number).
''' </summary>
Friend Module CodeData

    ''' <summary>One fixed asset of the register.</summary>
    Friend NotInheritable Class CodeItem
        Public Id As Integer
        Public InvoiceNumber As String = String.Empty
        Public SupplierCode As String = String.Empty
        Public Description As String = String.Empty
        Public NominalCode As String = String.Empty
        Public PostDate As Date = Date.Today
        Public TotalAmount As Double
        Public CumulativeDepreciation As Double
        Public UndepreciatedAmount As Double
        Public Sold As Boolean
        Public Notes As String = String.Empty

        Friend Function getId() As Integer
            Return Id
        End Function

        Friend Function getDdInvoiceNumber() As String
            Return InvoiceNumber
        End Function

        Friend Function getSupplierCode() As String
            Return SupplierCode
        End Function

        Friend Function getDescription() As String
            Return Description
        End Function

        Friend Function getPostDate() As Date
            Return PostDate
        End Function

        Friend Function getDeTotalAmount() As Double
            Return TotalAmount
        End Function

        Friend Function getDeCumulativeDepreciation() As Double
            Return CumulativeDepreciation
        End Function

        Friend Function getDeUndepreciatedAmount() As Double
            Return UndepreciatedAmount
        End Function

        Friend Sub setDeUndepreciatedAmount(ByVal amount As Double)
            UndepreciatedAmount = amount
        End Sub
    End Class

    Friend ReadOnly Property RegisterFile As String
        Get
            Return IO.Path.Combine(AdvantageCommonCode.Settings.DataFolder, "fixedassets.json")
        End Get
    End Property

    ''' <summary>The assets of the register; none while it has no file.</summary>
    Friend Function loadFixedAssetDataItems() As List(Of CodeItem)
        If Not IO.File.Exists(RegisterFile) Then Return New List(Of CodeItem)
        Return If(JsonConvert.DeserializeObject(Of List(Of CodeItem))(IO.File.ReadAllText(RegisterFile)), New List(Of CodeItem))
    End Function

    Private Sub SaveItems(ByVal items As List(Of CodeItem))
        IO.Directory.CreateDirectory(AdvantageCommonCode.Settings.DataFolder)
        IO.File.WriteAllText(RegisterFile, JsonConvert.SerializeObject(items, Formatting.Indented))
    End Sub

    ''' <summary>The asset of that id, or Nothing.</summary>
    Friend Function getFixedAssetDataItem(ByVal id As Integer) As CodeItem
        Return loadFixedAssetDataItems().FirstOrDefault(Function(i) i.Id = id)
    End Function

    ''' <summary>Writes the asset over the one of its id; an asset with id 0 is added with the next id.</summary>
    Friend Sub updateFixedAssetDataItem(ByVal item As CodeItem)
        Dim items = loadFixedAssetDataItems()
        If item.Id = 0 Then
            item.Id = If(items.Count = 0, 1, items.Max(Function(i) i.Id) + 1)
        Else
            items.RemoveAll(Function(i) i.Id = item.Id)
        End If
        items.Add(item)
        SaveItems(items)
    End Sub

    ''' <summary>Removes the assets with that reference.</summary>
    Friend Sub DeleteFixedAsset(ByVal reference As String)
        Dim items = loadFixedAssetDataItems()
        items.RemoveAll(Function(i) i.InvoiceNumber = reference)
        SaveItems(items)
    End Sub

    ''' <summary>The company's nominal accounts, for the asset forms' choices.</summary>
    Friend Function getNominalCodes() As List(Of NominalFunctions.NominalCode)
        Return NominalFunctions.NominalCode.getNominalCodes(TALLEREX.Constants.AccountFilter.None, False, False, Nothing)
    End Function

End Module
