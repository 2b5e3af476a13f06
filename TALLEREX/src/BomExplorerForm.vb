' Holds the selection, lookup and row-list state for a product explorer form built on a shared
' base form, and releases its component container when disposed.
Imports System.ComponentModel

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Friend NotInheritable Class BomExplorerForm
    Inherits AdvantageControls.FrmAdvantageBaseForm

    Private _components As System.ComponentModel.IContainer
    Private _actionButton As System.Windows.Forms.Button

    ' Pre-select product...
    Private _selectedProduct As ProductFunctions.ProductCode = Nothing
    ''' <summary>
    ''' Starts at -1, which lies outside any valid zero-based grid row index.
    ''' </summary>
    Private _currentRowIndex As Integer = -1

    Private _activeProduct As ProductFunctions.ProductCode = Nothing
    ''' <summary>
    ''' Like the row index, this starts at -1 rather than at a real identifier.
    ''' </summary>
    Private _activeProductId As Integer = -1

    Private _lineIndexes As New List(Of Integer)

    Private _bomRowMap As New Dictionary(Of ProductFunctions.ProductCode, Integer)
    Private _productIdLookup As New Dictionary(Of ProductFunctions.ProductCode, Integer)

    Private _isLoaded As Boolean = False

    Private _salesOrders As List(Of SalesOrderFunctions.SalesOrder) = Nothing

    Private _originalRows As List(Of DataGridViewRow) = Nothing

    Private _filteredRows As List(Of DataGridViewRow) = Nothing

    Private _allowSave As Boolean = True

    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' Components are released only on an explicit dispose, not when disposing is False.
            If disposing AndAlso _components IsNot Nothing Then
                _components.Dispose()
            End If
        Finally
            ' Sits in Finally so the base cleanup still runs if releasing the components throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub
End Class
