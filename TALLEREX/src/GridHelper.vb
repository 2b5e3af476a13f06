' Shared WinForms helpers style grids, build columns, cells and controls with common fonts and
' sizes, size a grid to fit its rows, and open links bound to buttons. buttonLinks is module-level
' state: BindButtonLink fills it and OnLinkButtonClick reads it when any bound button is clicked.
' RowCellComparer orders grid rows by the normalised text of one column and multiplies the result
' by a +1 or -1 direction sign.
Imports System.ComponentModel

Partial Friend Module GridHelper

    Private headerFontSize As Single = 8.0F
    Private cellFontSize As Single = 8.0F
    ''' <summary>
    ''' Created on the first BindButtonLink call and shared by every bound button.
    ''' </summary>
    Private buttonLinks As Dictionary(Of Button, String) = Nothing

    ''' <summary>
    ''' Adds the click handler on every call, but only the first link stored for a button is kept.
    ''' Binding the same button twice therefore runs the handler twice with that first link.
    ''' </summary>
    Friend Sub BindButtonLink(ByRef button As Button, link As String)
        AddHandler button.Click, AddressOf OnLinkButtonClick
        If buttonLinks Is Nothing Then
            buttonLinks = New Dictionary(Of Button, String)
        End If
        If buttonLinks.ContainsKey(button) = False Then
            buttonLinks.Add(button, link)
        End If
    End Sub

    Private Sub OnLinkButtonClick(sender As Object, e As EventArgs)
        Try
            ' Process.Start opens the stored link. Any exception, including one from a button with
            ' no stored link, is caught and shown in an error box.
            Process.Start(buttonLinks(CType(sender, Button)))
        Catch ex As Exception
            MessageBox.Show(StringTable.Lookup(-1251594224) & ex.Message, StringTable.Lookup(-1251592222), MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds the header and cell fonts in their existing families, at 8 pt, with a bold header.
    ''' It fixes the header height at 36 and ends by clearing all rows, which callers rely on to
    ''' empty the grid before refilling it.
    ''' </summary>
    Friend Sub StyleGrid(ByRef grid As DataGridView, applyStandardLayout As Boolean)
        Dim headerFont As Font = grid.ColumnHeadersDefaultCellStyle.Font
        Dim cellFont As Font = grid.DefaultCellStyle.Font
        Dim headerStyle As FontStyle = FontStyle.Bold
        Dim cellStyle As FontStyle = FontStyle.Regular

        Dim newHeaderFont As New Font(headerFont.FontFamily, headerFontSize, headerStyle)
        grid.ColumnHeadersDefaultCellStyle.Font = newHeaderFont
        grid.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        grid.EnableHeadersVisualStyles = False
        grid.ColumnHeadersHeight = 36
        grid.ColumnHeadersDefaultCellStyle.BackColor = Color.DarkGray

        Dim newCellFont As New Font(cellFont.FontFamily, cellFontSize, cellStyle)
        grid.DefaultCellStyle.Font = newCellFont

        ' Without the standard layout, only the fonts, header styling and row clearing are
        ' applied.
        If applyStandardLayout Then
            grid.Dock = DockStyle.Fill
            grid.AutoSize = True
            grid.EnableHeadersVisualStyles = False
            grid.AllowUserToAddRows = False
            grid.AllowUserToDeleteRows = False
            grid.AllowUserToResizeColumns = False
            grid.AllowUserToResizeRows = False
            grid.RowHeadersVisible = False
            grid.BackgroundColor = Color.White
            grid.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill
            grid.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.AllCells
            grid.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing
            grid.ColumnHeadersBorderStyle = DataGridViewHeaderBorderStyle.None
            grid.CellBorderStyle = DataGridViewCellBorderStyle.SingleHorizontal
            grid.SelectionMode = DataGridViewSelectionMode.FullRowSelect
            grid.ShowEditingIcon = False
            grid.BorderStyle = BorderStyle.None
        End If

        grid.Rows.Clear()
    End Sub

    Friend Function CreateTextColumn(headerText As String, fillWeight As Integer, isReadOnly As Boolean, sortMode As DataGridViewColumnSortMode, alignment As DataGridViewContentAlignment) As DataGridViewColumn
        Dim column As New DataGridViewTextBoxColumn With {.HeaderText = headerText, .FillWeight = fillWeight, .ReadOnly = isReadOnly, .SortMode = sortMode}
        column.DefaultCellStyle.Alignment = alignment
        Return column
    End Function

    Friend Function CreateCheckBoxColumn(headerText As String, fillWeight As Integer, isReadOnly As Boolean, sortMode As DataGridViewColumnSortMode, alignment As DataGridViewContentAlignment) As DataGridViewColumn
        Dim column As New DataGridViewCheckBoxColumn With {.HeaderText = headerText, .FillWeight = fillWeight, .ReadOnly = isReadOnly, .SortMode = sortMode}
        column.DefaultCellStyle.Alignment = alignment
        Return column
    End Function

    Friend Function CreateCheckBoxCell(value As Object) As DataGridViewCheckBoxCell
        Return New DataGridViewCheckBoxCell With {.Value = value}
    End Function

    Friend Function CreateTextCell(value As Object) As DataGridViewTextBoxCell
        Return New DataGridViewTextBoxCell With {.Value = value}
    End Function

    Friend Function CreateLinkCell(text As String) As DataGridViewLinkCell
        Return New DataGridViewLinkCell With {.Value = text}
    End Function

    Friend Function CreateImageCell(image As Bitmap) As DataGridViewImageCell
        Dim cell As New DataGridViewImageCell
        ' A missing image becomes a 1×1 bitmap, so the cell always holds an image value rather
        ' than Nothing.
        If image Is Nothing Then
            cell.Value = New Bitmap(1, 1)
        Else
            cell.Value = image
        End If
        Return cell
    End Function

    Friend Function CreateComboCell(value As String, items As List(Of String)) As DataGridViewComboBoxCell
        ' The items are added before Value is set. If value is not among them, the grid reports a
        ' data error for the cell.
        Dim cell As New DataGridViewComboBoxCell
        For Each item As String In items
            cell.Items.Add(item)
        Next
        cell.Value = value
        Return cell
    End Function

    ''' <summary>
    ''' Height is the header height plus the preferred height of every row. For example, 36 plus
    ''' three rows of 22 gives 102. With maxHeight 80 the grid is cut to 80 and shows a vertical
    ''' scrollbar, while maxHeight 0 or less means no cap.
    ''' </summary>
    Friend Sub FitGridHeight(ByRef grid As DataGridView, maxHeight As Integer)
        Dim headerHeight As Integer = grid.ColumnHeadersHeight
        Dim rowsHeight As Integer = 0

        For Each row As DataGridViewRow In grid.Rows
            rowsHeight += row.GetPreferredHeight(row.Index, DataGridViewAutoSizeRowMode.AllCellsExceptHeader, True)
        Next

        grid.Height = headerHeight + rowsHeight

        If maxHeight > 0 AndAlso grid.Height > maxHeight Then
            grid.Height = maxHeight
            grid.ScrollBars = ScrollBars.Vertical
        End If
    End Sub

    Friend Function CreateHeaderLabel(text As String, style As FontStyle) As Label
        ' Header labels use 14.25 pt text and ordinary labels use 8 pt. Both have 20 px of top
        ' padding.
        Return New Label With {.Font = New Font(StringTable.Lookup(-1251567995), 14.25F, style), .Padding = New Padding(0, 20, 0, 0), .ForeColor = Color.Black, .AutoSize = True, .Text = text}
    End Function

    Friend Function CreateLabel(text As String, style As FontStyle) As Label
        Return New Label With {.Font = New Font(StringTable.Lookup(-1251567995), 8.0F, style), .Padding = New Padding(0, 20, 0, 0), .ForeColor = Color.Black, .AutoSize = True, .Text = text}
    End Function

    Friend Function CreateCheckBox(text As String) As CheckBox
        Return New CheckBox With {.Font = New Font(StringTable.Lookup(-1251567995), 9.75F, FontStyle.Regular), .Padding = New Padding(3, 3, 0, 0), .ForeColor = Color.Black, .AutoSize = True, .Text = text}
    End Function

    ''' <summary>
    ''' Commits a pending edit in column 2 right away, so a toggled value there reaches the cell
    ''' without waiting for the cell to lose focus.
    ''' </summary>
    Friend Sub CommitCheckBoxEdit(grid As DataGridView, e As EventArgs)
        If grid.CurrentCell.ColumnIndex = 2 AndAlso grid.IsCurrentCellDirty Then
            grid.CommitEdit(DataGridViewDataErrorContexts.Commit)
        End If
    End Sub

    Friend Function CreateButton(text As String) As Button
        Return New Button With {.Font = New Font(StringTable.Lookup(-1251567995), 9.75F, FontStyle.Regular), .Cursor = Cursors.Hand, .ForeColor = Color.Black, .BackColor = SystemColors.Control, .AutoSize = True, .Padding = New Padding(0), .Margin = New Padding(3), .UseVisualStyleBackColor = False, .Size = New Size(130, 27), .Text = text}
    End Function

    Friend Function CreateTextBox(text As String, maxLength As Integer) As TextBox
        Return New TextBox With {.Font = New Font(StringTable.Lookup(-1251567995), 9.75F, FontStyle.Regular), .Cursor = Cursors.Hand, .ForeColor = Color.Black, .BackColor = SystemColors.Control, .AutoSize = True, .Padding = New Padding(0), .Margin = New Padding(3), .Text = text, .MaxLength = maxLength}
    End Function

    ''' <summary>
    ''' Keeps the label's right edge fixed. If Left is 100 and Width is 50, the edge is 150, and if
    ''' the new text widens the label to 80, Left becomes 70.
    ''' </summary>
    Friend Sub SetRightAlignedText(ByRef label As Label, text As String)
        Dim rightEdge As Integer = label.Left + label.Width
        label.Text = text
        label.Left = rightEdge - label.Width
    End Sub

    Partial Public Class RowCellComparer
        Implements IComparer

        ''' <summary>
        ''' Holds +1 for ascending or -1 for descending, and multiplies every comparison result.
        ''' </summary>
        Private _sortModifier As Integer
        Private _sortColumn As DataGridViewColumn

        ''' <summary>
        ''' Any direction other than Ascending is treated as descending.
        ''' </summary>
        Public Sub New(column As DataGridViewColumn, direction As ListSortDirection)
            SetSortModifier(1)
            _sortColumn = column
            If direction = ListSortDirection.Ascending Then
                SetSortModifier(1)
            Else
                SetSortModifier(-1)
            End If
        End Sub

        ''' <summary>
        ''' Compares the normalised text of the sort column in both rows and applies the sign. "A"
        ''' against "B" returns a negative value ascending and a positive value descending.
        ''' </summary>
        Public Function Compare(x As Object, y As Object) As Integer Implements IComparer.Compare
            Dim row1 As DataGridViewRow = CType(x, DataGridViewRow)
            Dim row2 As DataGridViewRow = CType(y, DataGridViewRow)
            Return String.Compare(NormalizeCellText(CStr(row1.Cells(_sortColumn.Index).Value)), NormalizeCellText(CStr(row2.Cells(_sortColumn.Index).Value))) * GetSortModifier()
        End Function

    End Class

End Module
