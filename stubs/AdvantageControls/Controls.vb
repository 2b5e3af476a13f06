' Stand-in for the maker's AdvantageControls library (not served): plain Windows Forms
' subclasses for the base form and the controls, grid column and cell the program uses.
Imports System.ComponentModel
Imports System.Globalization

Namespace AdvantageControls

    ''' <summary>The program's base window: the house colours on a plain form.</summary>
    Public Class FrmAdvantageBaseForm
        Inherits Form
    End Class

    ''' <summary>A drop-down list of records, optionally limited to its items.</summary>
    Public Class AdvantageDropdown
        Inherits ComboBox

        Public Property RestrictContentToListItems As Boolean
            Get
                Return DropDownStyle = ComboBoxStyle.DropDownList
            End Get
            Set(value As Boolean)
                DropDownStyle = If(value, ComboBoxStyle.DropDownList, ComboBoxStyle.DropDown)
            End Set
        End Property

        ''' <summary>Shows the records; the given one, or else the first when asked, is selected.</summary>
        Public Sub populate(records As IEnumerable, selectFirst As Boolean, selected As Object)
            Items.Clear()
            For Each record In records
                Items.Add(record)
            Next
            If selected IsNot Nothing Then
                SelectedItem = selected
            ElseIf selectFirst AndAlso Items.Count > 0 Then
                SelectedIndex = 0
            End If
        End Sub
    End Class

    ''' <summary>The strip across the top of a window that holds its title and logo.</summary>
    Public Class AdvantageHeaderPanel
        Inherits Panel
    End Class

    ''' <summary>The table layout the program's windows arrange their fields in.</summary>
    Public Class AdvantageTableLayoutPanel
        Inherits TableLayoutPanel
    End Class

    ''' <summary>A date picker whose date may be left out: with ShowCheckBox, unchecked means no date.</summary>
    Public Class NullDatePicker
        Inherits DateTimePicker
    End Class

    ''' <summary>
    ''' A text box that takes only digits typed or pasted, and one decimal separator of the
    ''' current culture when allowPoint is on. Text set by code is not checked.
    ''' </summary>
    Public Class NumericTextbox
        Inherits TextBox

        Private Const WM_PASTE As Integer = &H302

        ''' <summary>Whether a decimal separator may be entered (on unless turned off).</summary>
        <DefaultValue(True)>
        Public Property allowPoint As Boolean = True

        Protected Overrides Sub OnKeyPress(e As KeyPressEventArgs)
            If Not Char.IsControl(e.KeyChar) AndAlso Not accepts(e.KeyChar.ToString()) Then
                e.Handled = True
            End If
            MyBase.OnKeyPress(e)
        End Sub

        Protected Overrides Sub WndProc(ByRef m As Message)
            If m.Msg = WM_PASTE Then
                Dim pasted As String = If(Clipboard.ContainsText(), Clipboard.GetText(), String.Empty)
                If pasted.Length > 0 AndAlso accepts(pasted) Then SelectedText = pasted
                Return
            End If
            MyBase.WndProc(m)
        End Sub

        ''' <summary>
        ''' Whether an entry is digits, with at most one decimal separator in the text once it
        ''' replaces the selection.
        ''' </summary>
        Private Function accepts(entry As String) As Boolean
            Dim separator As String = CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator
            Dim digits As String = If(allowPoint, entry.Replace(separator, String.Empty), entry)
            If Not digits.All(Function(c) c >= "0"c AndAlso c <= "9"c) Then Return False
            If digits.Length = entry.Length Then Return True
            Dim start As Integer = Math.Min(SelectionStart, TextLength)
            Dim candidate As String = Text.Remove(start, Math.Min(SelectionLength, TextLength - start)).Insert(start, entry)
            Return candidate.Length - candidate.Replace(separator, String.Empty).Length = separator.Length
        End Function
    End Class

    ''' <summary>A text box that shows its watermark text, greyed, while it is empty and not being typed in.</summary>
    Public Class WaterMarkTextBox
        Inherits TextBox

        Private Const WM_PAINT As Integer = &HF

        Private _waterMarkText As String = String.Empty

        ''' <summary>The hint shown while the box is empty; it is never part of Text.</summary>
        <DefaultValue("")>
        Public Property WaterMarkText As String
            Get
                Return _waterMarkText
            End Get
            Set(value As String)
                _waterMarkText = If(value, String.Empty)
                Invalidate()
            End Set
        End Property

        Protected Overrides Sub WndProc(ByRef m As Message)
            MyBase.WndProc(m)
            If m.Msg = WM_PAINT AndAlso TextLength = 0 AndAlso Not Focused AndAlso _waterMarkText.Length > 0 Then
                Dim flags As TextFormatFlags = TextFormatFlags.TextBoxControl Or TextFormatFlags.SingleLine Or TextFormatFlags.EndEllipsis
                Select Case TextAlign
                    Case HorizontalAlignment.Center : flags = flags Or TextFormatFlags.HorizontalCenter
                    Case HorizontalAlignment.Right : flags = flags Or TextFormatFlags.Right
                End Select
                Using g As Graphics = CreateGraphics()
                    TextRenderer.DrawText(g, _waterMarkText, Font, ClientRectangle, SystemColors.GrayText, flags)
                End Using
            End If
        End Sub

        Protected Overrides Sub OnTextChanged(e As EventArgs)
            MyBase.OnTextChanged(e)
            Invalidate()
        End Sub

        Protected Overrides Sub OnGotFocus(e As EventArgs)
            MyBase.OnGotFocus(e)
            Invalidate()
        End Sub

        Protected Overrides Sub OnLostFocus(e As EventArgs)
            MyBase.OnLostFocus(e)
            Invalidate()
        End Sub
    End Class

    ''' <summary>
    ''' A clickable row label split into columns: each of its texts is drawn in a column of the
    ''' given width. CollapsiblePanelContainer makes them.
    ''' </summary>
    Public Class PartitionedButton
        Inherits Label

        Private ReadOnly _texts As String()
        Private ReadOnly _widths As Integer()

        Friend Sub New(texts As String(), widths As Integer())
            If texts Is Nothing Then Throw New ArgumentNullException(NameOf(texts))
            If widths Is Nothing Then Throw New ArgumentNullException(NameOf(widths))
            If texts.Length <> widths.Length Then Throw New ArgumentException("There must be one width for each text.", NameOf(widths))
            _texts = CType(texts.Clone(), String())
            _widths = CType(widths.Clone(), Integer())
            AutoSize = False
            Cursor = Cursors.Hand
            AccessibleName = String.Join(" - ", _texts.Where(Function(t) Not String.IsNullOrEmpty(t)))
            Size = New Size(_widths.Sum(), Font.Height + 6)
        End Sub

        ''' <summary>The column texts, left to right.</summary>
        Public ReadOnly Property MultiText As String()
            Get
                Return CType(_texts.Clone(), String())
            End Get
        End Property

        Protected Overrides Sub OnFontChanged(e As EventArgs)
            MyBase.OnFontChanged(e)
            Height = Font.Height + 6
        End Sub

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            MyBase.OnPaint(e)
            Dim left As Integer = 0
            For i As Integer = 0 To _texts.Length - 1
                Dim bounds As New Rectangle(left, 0, _widths(i), ClientSize.Height)
                TextRenderer.DrawText(e.Graphics, _texts(i), Font, bounds, ForeColor,
                                      TextFormatFlags.Left Or TextFormatFlags.VerticalCenter Or TextFormatFlags.SingleLine Or TextFormatFlags.EndEllipsis)
                left += _widths(i)
            Next
        End Sub
    End Class

    ''' <summary>
    ''' A list of collapsible panels. Each panel has a top-level label (its title is the label's
    ''' texts joined with " - ") and child labels shown only while it is expanded; panels start
    ''' contracted. Clicking a label selects it and raises labelClicked (clicking a top-level
    ''' label also expands or contracts its panel); double-clicking raises labelDoubleClicked.
    ''' </summary>
    Public Class CollapsiblePanelContainer
        Inherits FlowLayoutPanel

        Public Enum ExpandPanelStyle
            Expand
            Contract
        End Enum

        ''' <summary>Raised when a label is clicked, by the mouse or by performLabelClick.</summary>
        Public Event labelClicked As EventHandler

        ''' <summary>Raised when a label is double-clicked.</summary>
        Public Event labelDoubleClicked As EventHandler

        Private ReadOnly _panels As New Dictionary(Of String, FlowLayoutPanel)
        Private ReadOnly _expanded As New HashSet(Of FlowLayoutPanel)
        Private ReadOnly _parentLabels As New List(Of PartitionedButton)
        Private ReadOnly _childLabels As New List(Of PartitionedButton)
        Private _parentMenu As ContextMenuStrip
        Private _childMenu As ContextMenuStrip
        Private _lastLabelClicked As PartitionedButton
        Private _hoveredLabel As PartitionedButton
        Private _labelCount As Integer

        Private _defaultBackColour As Color = Color.Transparent
        Private _defaultForeColour As Color = SystemColors.ControlText
        Private _defaultHighlightBackColour As Color = SystemColors.Highlight
        Private _defaultHighlightForeColour As Color = SystemColors.HighlightText
        Private _defaultHoverBackColour As Color = SystemColors.ControlLight
        Private _defaultHoverForeColour As Color = SystemColors.ControlText

        ''' <summary>The back colour of a label that is neither selected nor under the mouse.</summary>
        Public Property DefaultBackColour As Color
            Get
                Return _defaultBackColour
            End Get
            Set(value As Color)
                _defaultBackColour = value
                applyColours()
            End Set
        End Property

        ''' <summary>The text colour of a label that is neither selected nor under the mouse.</summary>
        Public Property DefaultForeColour As Color
            Get
                Return _defaultForeColour
            End Get
            Set(value As Color)
                _defaultForeColour = value
                applyColours()
            End Set
        End Property

        ''' <summary>The back colour of the selected (last clicked) label.</summary>
        Public Property DefaultHighlightBackColour As Color
            Get
                Return _defaultHighlightBackColour
            End Get
            Set(value As Color)
                _defaultHighlightBackColour = value
                applyColours()
            End Set
        End Property

        ''' <summary>The text colour of the selected (last clicked) label.</summary>
        Public Property DefaultHighlightForeColour As Color
            Get
                Return _defaultHighlightForeColour
            End Get
            Set(value As Color)
                _defaultHighlightForeColour = value
                applyColours()
            End Set
        End Property

        ''' <summary>The back colour of the label under the mouse.</summary>
        Public Property DefaultHoverBackColour As Color
            Get
                Return _defaultHoverBackColour
            End Get
            Set(value As Color)
                _defaultHoverBackColour = value
                applyColours()
            End Set
        End Property

        ''' <summary>The text colour of the label under the mouse.</summary>
        Public Property DefaultHoverForeColour As Color
            Get
                Return _defaultHoverForeColour
            End Get
            Set(value As Color)
                _defaultHoverForeColour = value
                applyColours()
            End Set
        End Property

        ''' <summary>The label clicked last, or Nothing since the panels were built.</summary>
        Public ReadOnly Property lastLabelClicked As PartitionedButton
            Get
                Return _lastLabelClicked
            End Get
        End Property

        ''' <summary>Whether the label clicked last is a panel's top-level label.</summary>
        Public ReadOnly Property isLastClickedLabelTopLevel As Boolean
            Get
                Return _lastLabelClicked IsNot Nothing AndAlso _parentLabels.Contains(_lastLabelClicked)
            End Get
        End Property

        ''' <summary>Removes every panel, label and right-click menu.</summary>
        Public Sub clear()
            _lastLabelClicked = Nothing
            _hoveredLabel = Nothing
            For Each panel As FlowLayoutPanel In _panels.Values
                Controls.Remove(panel)
                disposeLater(panel)
            Next
            _panels.Clear()
            _expanded.Clear()
            _parentLabels.Clear()
            _childLabels.Clear()
            disposeLater(_parentMenu)
            disposeLater(_childMenu)
            _parentMenu = Nothing
            _childMenu = Nothing
            _labelCount = 0
        End Sub

        ''' <summary>Adds a contracted panel whose top-level label shows the texts in columns of the given widths.</summary>
        Public Sub addPanel(texts As String(), widths As Integer())
            Dim title As String = String.Join(" - ", texts)
            If _panels.ContainsKey(title) Then Throw New ArgumentException("There is already a panel titled " & title & ".", NameOf(texts))
            Dim panel As New FlowLayoutPanel With {
                .FlowDirection = FlowDirection.TopDown,
                .WrapContents = False,
                .AutoSize = True,
                .AutoSizeMode = AutoSizeMode.GrowAndShrink,
                .Margin = New Padding(0),
                .Padding = New Padding(0)
            }
            Dim label As PartitionedButton = newLabel(texts, widths, _parentMenu)
            panel.Controls.Add(label)
            _parentLabels.Add(label)
            _panels.Add(title, panel)
            Controls.Add(panel)
        End Sub

        ''' <summary>Adds a child label to the panel with the given title.</summary>
        Public Sub addLabelToPanel(title As String, texts As String(), widths As Integer())
            Dim panel As FlowLayoutPanel = findPanel(title)
            Dim label As PartitionedButton = newLabel(texts, widths, _childMenu)
            label.Visible = _expanded.Contains(panel)
            panel.Controls.Add(label)
            _childLabels.Add(label)
        End Sub

        ''' <summary>Gives every child label, and those added later, a right-click menu of these items and click handlers.</summary>
        Public Sub addRightClickMenuToChildLabels(items As Dictionary(Of String, EventHandler))
            disposeLater(_childMenu)
            _childMenu = newMenu(items)
            For Each label As PartitionedButton In _childLabels
                label.ContextMenuStrip = _childMenu
            Next
        End Sub

        ''' <summary>Gives every top-level label, and those added later, a right-click menu of these items and click handlers.</summary>
        Public Sub addRightClickMenuToParentLabels(items As Dictionary(Of String, EventHandler))
            disposeLater(_parentMenu)
            _parentMenu = newMenu(items)
            For Each label As PartitionedButton In _parentLabels
                label.ContextMenuStrip = _parentMenu
            Next
        End Sub

        ''' <summary>Does what a click on the label with this Name does.</summary>
        Public Sub performLabelClick(name As String)
            Dim label As PartitionedButton = _parentLabels.Concat(_childLabels).FirstOrDefault(Function(l) l.Name = name)
            If label Is Nothing Then Throw New ArgumentException("There is no label named " & name & ".", NameOf(name))
            clickLabel(label)
        End Sub

        ''' <summary>Expands or contracts the panel with the given title, and scrolls it into view when asked.</summary>
        Public Sub expandOrContractPanel(title As String, style As ExpandPanelStyle, scrollIntoView As Boolean)
            Dim panel As FlowLayoutPanel = findPanel(title)
            setExpanded(panel, style = ExpandPanelStyle.Expand)
            If scrollIntoView Then ScrollControlIntoView(panel)
        End Sub

        Protected Overrides Sub Dispose(disposing As Boolean)
            If disposing Then
                _parentMenu?.Dispose()
                _childMenu?.Dispose()
                _parentMenu = Nothing
                _childMenu = Nothing
            End If
            MyBase.Dispose(disposing)
        End Sub

        Private Function findPanel(title As String) As FlowLayoutPanel
            Dim panel As FlowLayoutPanel = Nothing
            If title Is Nothing OrElse Not _panels.TryGetValue(title, panel) Then
                Throw New ArgumentException("There is no panel titled " & title & ".", NameOf(title))
            End If
            Return panel
        End Function

        Private Function newLabel(texts As String(), widths As Integer(), menu As ContextMenuStrip) As PartitionedButton
            _labelCount += 1
            Dim label As New PartitionedButton(texts, widths) With {
                .Name = "PartitionedButton" & _labelCount,
                .Margin = New Padding(0),
                .ContextMenuStrip = menu
            }
            AddHandler label.Click, AddressOf labelClickHandler
            AddHandler label.DoubleClick, AddressOf labelDoubleClickHandler
            AddHandler label.MouseEnter, AddressOf labelMouseEnterHandler
            AddHandler label.MouseLeave, AddressOf labelMouseLeaveHandler
            applyColours(label)
            Return label
        End Function

        Private Shared Function newMenu(items As Dictionary(Of String, EventHandler)) As ContextMenuStrip
            Dim menu As New ContextMenuStrip()
            If items IsNot Nothing Then
                For Each item As KeyValuePair(Of String, EventHandler) In items
                    menu.Items.Add(item.Key, Nothing, item.Value)
                Next
            End If
            Return menu
        End Function

        ''' <summary>
        ''' Disposes a control once the current event is over: clear and the menu setters may run
        ''' from a click on one of the menus or labels being replaced.
        ''' </summary>
        Private Sub disposeLater(control As Control)
            If control Is Nothing Then Return
            If IsHandleCreated AndAlso Not IsDisposed Then
                BeginInvoke(New Action(AddressOf control.Dispose))
            Else
                control.Dispose()
            End If
        End Sub

        Private Sub setExpanded(panel As FlowLayoutPanel, expand As Boolean)
            If expand Then _expanded.Add(panel) Else _expanded.Remove(panel)
            For i As Integer = 1 To panel.Controls.Count - 1
                panel.Controls(i).Visible = expand
            Next
        End Sub

        Private Sub clickLabel(label As PartitionedButton)
            Dim previous As PartitionedButton = _lastLabelClicked
            _lastLabelClicked = label
            If previous IsNot Nothing Then applyColours(previous)
            applyColours(label)
            If _parentLabels.Contains(label) Then
                Dim panel As FlowLayoutPanel = DirectCast(label.Parent, FlowLayoutPanel)
                setExpanded(panel, Not _expanded.Contains(panel))
            End If
            RaiseEvent labelClicked(Me, EventArgs.Empty)
        End Sub

        Private Sub labelClickHandler(sender As Object, e As EventArgs)
            clickLabel(DirectCast(sender, PartitionedButton))
        End Sub

        Private Sub labelDoubleClickHandler(sender As Object, e As EventArgs)
            RaiseEvent labelDoubleClicked(Me, EventArgs.Empty)
        End Sub

        Private Sub labelMouseEnterHandler(sender As Object, e As EventArgs)
            Dim previous As PartitionedButton = _hoveredLabel
            _hoveredLabel = DirectCast(sender, PartitionedButton)
            If previous IsNot Nothing Then applyColours(previous)
            applyColours(_hoveredLabel)
        End Sub

        Private Sub labelMouseLeaveHandler(sender As Object, e As EventArgs)
            If _hoveredLabel Is sender Then _hoveredLabel = Nothing
            applyColours(DirectCast(sender, PartitionedButton))
        End Sub

        Private Sub applyColours()
            For Each label As PartitionedButton In _parentLabels.Concat(_childLabels)
                applyColours(label)
            Next
        End Sub

        Private Sub applyColours(label As PartitionedButton)
            If label Is _lastLabelClicked Then
                label.BackColor = _defaultHighlightBackColour
                label.ForeColor = _defaultHighlightForeColour
            ElseIf label Is _hoveredLabel Then
                label.BackColor = _defaultHoverBackColour
                label.ForeColor = _defaultHoverForeColour
            Else
                label.BackColor = _defaultBackColour
                label.ForeColor = _defaultForeColour
            End If
        End Sub
    End Class

    ''' <summary>
    ''' A grid column of drop-down cells (DataGridViewComboBoxCellExtended), filled by a
    ''' procedure given when it is made.
    ''' </summary>
    Public Class AdvantageDataGridViewComboBoxColumn
        Inherits DataGridViewComboBoxColumn

        Public Sub New()
            CellTemplate = New DataGridViewComboBoxCellExtended()
        End Sub

        ''' <summary>
        ''' Adds to the grid a column with this header text, name and fill weight, whose items
        ''' the populate procedure adds.
        ''' </summary>
        Public Shared Sub createAdvDgvComboBoxColumn(grid As DataGridView, populate As Action(Of AdvantageDataGridViewComboBoxColumn), headerText As String, name As String, fillWeight As Single)
            If grid Is Nothing Then Throw New ArgumentNullException(NameOf(grid))
            Dim column As New AdvantageDataGridViewComboBoxColumn() With {
                .HeaderText = headerText,
                .Name = name,
                .FillWeight = fillWeight
            }
            If populate IsNot Nothing Then populate(column)
            grid.Columns.Add(column)
        End Sub
    End Class

    ''' <summary>
    ''' A drop-down grid cell that also shows a value missing from its items (as its text)
    ''' instead of reporting a data error; an empty value stays allowed too.
    ''' </summary>
    Public Class DataGridViewComboBoxCellExtended
        Inherits DataGridViewComboBoxCell

        Protected Overrides Function GetFormattedValue(value As Object, rowIndex As Integer, ByRef cellStyle As DataGridViewCellStyle, valueTypeConverter As TypeConverter, formattedValueTypeConverter As TypeConverter, context As DataGridViewDataErrorContexts) As Object
            If value IsNot Nothing AndAlso Not TypeOf value Is DBNull AndAlso DataSource Is Nothing AndAlso
               String.IsNullOrEmpty(ValueMember) AndAlso String.IsNullOrEmpty(DisplayMember) AndAlso
               Not Items.Contains(value) Then
                Return Convert.ToString(value, CultureInfo.CurrentCulture)
            End If
            Return MyBase.GetFormattedValue(value, rowIndex, cellStyle, valueTypeConverter, formattedValueTypeConverter, context)
        End Function
    End Class

End Namespace
