Imports AdvantageCommonCode
Imports TALLEREX.CustomerFunctions

Friend NotInheritable Class CustomerHierarchyForm
    Inherits AdvantageControls.FrmAdvantageBaseForm

    ''' <summary>
    ''' The customers and the customers linked to each of them.
    ''' </summary>
    ''' <remarks></remarks>
    Private customerGroups As SortedDictionary(Of Customer, List(Of Customer))

    ''' <summary>
    ''' Holds references to all instances of CustomerDetailsForm created by this class.
    ''' </summary>
    ''' <remarks></remarks>
    Private detailForms As Dictionary(Of Customer, CustomerDetailsForm) = New Dictionary(Of Customer, CustomerDetailsForm)

    ''' <summary>
    ''' The label that was last clicked on.
    ''' </summary>
    ''' <remarks></remarks>
    Private lastClicked As AdvantageControls.PartitionedButton

    ''' <summary>
    ''' Creates a new instance.
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New()
        ' This call is required by the windows form designer.
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' Set the customers that the user wants linked to their subscriptions.
    ''' </summary>
    ''' <param name="customers"></param>
    ''' <remarks></remarks>
    Public Sub LoadCustomerGroups(ByVal customers As SortedDictionary(Of Customer, List(Of Customer)))
        ' This keeps a reference to the caller's dictionary, not a copy. Removing and promoting
        ' customers later edit that same object, and GetCustomerGroups returns it.
        customerGroups = customers
        populatePanels()
    End Sub

    ''' <summary>
    ''' Enables the item buttons.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub enableButtons()
        OpenButton.Enabled = True
        RemoveButton.Enabled = True
        ReleaseButton.Enabled = True
    End Sub

    ''' <summary>
    ''' Disables the item buttons.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub disableButtons()
        OpenButton.Enabled = False
        RemoveButton.Enabled = False
        ReleaseButton.Enabled = False
    End Sub

    ''' <summary>
    ''' Gets the customers that the user has selected the subscriptions to link to.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetCustomerGroups() As SortedDictionary(Of Customer, List(Of Customer))
        Return customerGroups
    End Function

    ''' <summary>
    ''' Populates the lists based on the user's selection.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub populatePanels()
        ' Every edit rebuilds all panels from customerGroups, so the old panels are cleared first.
        CustomerPanels.clear()

        ' Show an error message if needed and exit if we have no customers.
        If customerGroups.Keys.Count = 0 Then
            MessageBox.Show("Sorry, this customer has no active subscriptions.", String.Empty, MessageBoxButtons.OK, MessageBoxIcon.Information)
            ' ModuleState is set before Close so the caller can read the outcome once the form has
            ' closed. This also runs when clearSelection removes the last group.
            AppEnvironment.ModuleState = AppEnvironment.MergeStep.cancelButton
            Me.Close()
            ' Return stops the rest of the build after Close.
            Return
        End If

        ' Add the customers & their linked customers.
        For Each c As Customer In customerGroups.Keys
            ' Parent rows have two columns (100 and 200 wide). Child rows below add an empty
            ' 50-wide first column, so a child's account ref is in MultiText(1), not MultiText(0).
            CustomerPanels.addPanel(New String() {c.ACCOUNT_REF, c.NAME}, New Integer() {100, 200})

            ' Add the linked customers.
            For Each carryoverC As Customer In customerGroups(c)
                ' A child is attached by its parent's title, "ACCOUNT_REF - NAME".
                ' expandOrContractPanel must be given a string in the same format.
                CustomerPanels.addLabelToPanel(c.ACCOUNT_REF & " - " & c.NAME, New String() {String.Empty, carryoverC.ACCOUNT_REF, carryoverC.NAME}, New Integer() {50, 100, 200})
            Next
        Next

        ' Add the right-click menu to the linked customers' labels.
        CustomerPanels.addRightClickMenuToChildLabels(New Dictionary(Of String, EventHandler) From {{"Show Details", New EventHandler(AddressOf showDetailsMenuHandler)}, _
                                                                                                    {"Clear Selection", New EventHandler(AddressOf expandAllMenuHandler)}, _
                                                                                                    {"Expand All", New EventHandler(AddressOf clearSelectionMenuHandler)}})

        ' Add the right-click menu to the customers' labels.
        CustomerPanels.addRightClickMenuToParentLabels(New Dictionary(Of String, EventHandler) From {{"Show Details", New EventHandler(AddressOf showDetailsMenuHandler)}, _
                                                                                                     {"Expand All", New EventHandler(AddressOf clearSelectionMenuHandler)}})

        ' After a rebuild no label is selected, so the item buttons stay off until the next
        ' labelClicked.
        disableButtons()
    End Sub

    Private Sub updatePanels(ByVal accountRef As String, ByVal updatedAccountRef As String)
        Dim selectedCustomer As Customer = Nothing
        Dim carryoverPeriodToRemove As Customer = Nothing

        For i As Integer = 0 To customerGroups.Count - 1
            ' primaryAccountRef is Nothing when the clicked label is not a child. In that case
            ' nothing matches and the check after the loop throws.
            If customerGroups.Keys(i).ACCOUNT_REF.Equals(updatedAccountRef) Then
                carryoverPeriodToRemove = customerGroups.Keys(i)
                Dim customerList As List(Of Customer) = customerGroups.Values(i)

                ' Find the customer.
                For Each carryoverCustomer As Customer In customerList
                    If carryoverCustomer.ACCOUNT_REF.Equals(accountRef) Then
                        selectedCustomer = carryoverCustomer
                        Exit For
                    End If
                Next

                If selectedCustomer Is Nothing Then
                    ' Thrown when accountRef is not among this group's children.
                    Throw New RecoverableException("Unable add invoice as a customer on the invoice is deleted.")
                End If

                ' This is the same list object, so the group's list is edited in place.
                Dim newList As List(Of Customer) = customerList
                newList.Remove(selectedCustomer)
                ' The old parent becomes a child of the promoted customer. For example, group A
                ' with [B, C] becomes group B with [A, C] after the sort.
                newList.Add(carryoverPeriodToRemove)

                newList.Sort()
                ' The old key is removed before the new one is added. Add throws if
                ' selectedCustomer is already a key.
                customerGroups.Remove(carryoverPeriodToRemove)
                customerGroups.Add(selectedCustomer, newList)
            End If
        Next

        ' Only a child can be promoted. A top-level or unknown ref ends here with an exception.
        If carryoverPeriodToRemove Is Nothing Then Throw New RecoverableException("Unable to find the carryover period:" & updatedAccountRef)
    End Sub

#Region "Event Handlers"

    ''' <summary>
    ''' Handles a request to show the details of a customer.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub showDetailsHandler(ByVal sender As Object, ByVal e As EventArgs) Handles OpenButton.Click
        showDetails()
    End Sub

    ''' <summary>
    ''' Handles a request from the right-click menu to remove an item.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub clearSelectionMenuHandler(ByVal sender As Object, ByVal e As EventArgs)
        ' The menu item's owner strip reports the label that was right-clicked. performLabelClick
        ' selects that label first, so lastClicked is updated before the action runs.
        Dim partitionedButton As AdvantageControls.PartitionedButton = DirectCast(DirectCast(DirectCast(sender, ToolStripMenuItem).Owner, ContextMenuStrip).SourceControl, AdvantageControls.PartitionedButton)
        CustomerPanels.performLabelClick(partitionedButton.Name)
        clearSelection()
    End Sub

    ''' <summary>
    ''' Handles a request from the right-click menu to make an item the primary customer.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub expandAllMenuHandler(ByVal sender As Object, ByVal e As EventArgs)
        Dim partitionedButton As AdvantageControls.PartitionedButton = DirectCast(DirectCast(DirectCast(sender, ToolStripMenuItem).Owner, ContextMenuStrip).SourceControl, AdvantageControls.PartitionedButton)
        CustomerPanels.performLabelClick(partitionedButton.Name)
        expandAll()
    End Sub

    ''' <summary>
    ''' Handles a request from the right-click menu to show details.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub showDetailsMenuHandler(ByVal sender As Object, ByVal e As EventArgs)
        Dim partitionedButton As AdvantageControls.PartitionedButton = DirectCast(DirectCast(DirectCast(sender, ToolStripMenuItem).Owner, ContextMenuStrip).SourceControl, AdvantageControls.PartitionedButton)
        CustomerPanels.performLabelClick(partitionedButton.Name)
        showDetails()
    End Sub

    ''' <summary>
    ''' Handles a request to confirm the selection.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub doneButtonHandler(ByVal sender As Object, ByVal e As EventArgs) Handles ConfirmButton.Click
        ' ModuleState must be set before Close, because the caller reads it after the form closes.
        AppEnvironment.ModuleState = AppEnvironment.MergeStep.doneButton
        Me.Close()
    End Sub

    ''' <summary>
    ''' Handles a request to close the form.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub cancelButtonHandler(ByVal sender As Object, ByVal e As EventArgs) Handles CloseButton.Click
        AppEnvironment.ModuleState = AppEnvironment.MergeStep.cancelButton
        Me.Close()
    End Sub

    ''' <summary>
    ''' Handles a request to discard the selection.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub searchbyNameButtonHandler(ByVal sender As Object, ByVal e As EventArgs) Handles DiscardButton.Click
        AppEnvironment.ModuleState = AppEnvironment.MergeStep.searchbyNameButton
        Me.Close()
    End Sub

    ''' <summary>
    ''' Closes any CustomerDetailsForm windows that might be open before closing this form.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub closeChildFormsHandler(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles Me.FormClosing
        If detailForms.Count > 0 Then
            ' Details windows are opened with Show and no owner, so they would stay open after
            ' this form closes.
            For Each childEditor As CustomerDetailsForm In detailForms.Values
                childEditor.Close()
            Next
        End If
    End Sub

    ''' <summary>
    ''' Handles a click on a label, enabling the matching buttons.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub detailsToggleClickedHandler(ByVal sender As Object, ByVal e As EventArgs) Handles CustomerPanels.labelClicked
        ' The clicked label is kept because buttons and menu actions act on it later.
        lastClicked = DirectCast(CustomerPanels.lastLabelClicked, AdvantageControls.PartitionedButton)

        ' Enable the correct buttons.
        enableButtons()

        ' A top-level label cannot be promoted, because updatePanels only re-keys children.
        If CustomerPanels.isLastClickedLabelTopLevel Then ReleaseButton.Enabled = False
    End Sub

    ''' <summary>
    ''' Handles a double click on a label by showing its details.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub labelDoubleClickedHandler(ByVal sender As Object, ByVal e As EventArgs) Handles CustomerPanels.labelDoubleClicked
        showDetails()
    End Sub

    ''' <summary>
    ''' Shows the details of a customer or linked customer.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub showDetails()
        ' Child rows have an empty first column (see populatePanels), so their ref is taken from
        ' column 1.
        Dim accountRef As String = If(lastClicked.MultiText(0) = String.Empty, lastClicked.MultiText(1), lastClicked.MultiText(0))

        ' Find the customer whose details we're currently showing.
        Dim selectedCust As Customer = Nothing

        ' A parent match does not stop the search. A child with the same ref in that group takes
        ' precedence. If nothing matches, selectedCust stays Nothing and ContainsKey throws
        ' ArgumentNullException.
        For Each aCust As Customer In customerGroups.Keys
            ' Parent?
            If aCust.ACCOUNT_REF = accountRef Then
                selectedCust = aCust
            End If

            ' Is one of its children selected?
            For Each ccust As Customer In customerGroups(aCust)
                If ccust.ACCOUNT_REF = accountRef Then
                    selectedCust = ccust
                    Exit For
                End If
            Next

            If selectedCust IsNot Nothing Then Exit For
        Next

        ' Check if an instance of CustomerDetailsForm already exists. If it does, set the customer to it and show it.
        If detailForms.ContainsKey(selectedCust) Then
            Dim detailsForm As CustomerDetailsForm = detailForms(selectedCust)

            ' A details window the user already closed is disposed, so a new one replaces it under
            ' the same key.
            If detailsForm.IsDisposed Then
                detailsForm = New CustomerDetailsForm(selectedCust)
                detailForms(selectedCust) = detailsForm

                detailsForm.Show()
            Else
                detailsForm.BringToFront()
            End If

            ' Otherwise, create it.
        Else
            Dim detailsForm As New CustomerDetailsForm(selectedCust)
            detailForms.Add(selectedCust, detailsForm)
            detailsForm.Show()
        End If
    End Sub

    ''' <summary>
    ''' Removes the currently selected item.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub clearSelectionHandler(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RemoveButton.Click
        clearSelection()
    End Sub

    ''' <summary>
    ''' Removes the last clicked item after the user confirms it.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub clearSelection()
        Dim accountRef As String = Nothing
        Dim primaryAR As String = Nothing

        If lastClicked.MultiText(0) = String.Empty Then
            accountRef = lastClicked.MultiText(1)
        Else
            accountRef = lastClicked.MultiText(0)
        End If

        ' Remove the item from the list.
        For Each aCust As Customer In customerGroups.Keys
            If aCust.ACCOUNT_REF.Equals(accountRef) Then
                ' Answering No leaves the data and panels untouched.
                If MessageBox.Show("Are you sure you want to remove the selected carryover period: " & aCust.ACCOUNT_REF & " - " & aCust.NAME & " ?", "Clear Selection", MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation) <> Windows.Forms.DialogResult.Yes Then Exit Sub
                ' Exit For is needed right after the removal, because the key enumeration cannot
                ' continue once the dictionary has changed.
                customerGroups.Remove(aCust)
                Exit For
            Else
                For Each rCust As Customer In customerGroups(aCust)
                    If rCust.ACCOUNT_REF = accountRef Then
                        If MessageBox.Show("Are you sure you want to remove the selected carryover period: " & rCust.ACCOUNT_REF & " - " & rCust.NAME & " ?", "Clear Selection", MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation) <> Windows.Forms.DialogResult.Yes Then Exit Sub
                        ' The parent's panel title is remembered so its group can be re-expanded
                        ' after the rebuild.
                        primaryAR = aCust.ACCOUNT_REF & " - " & aCust.NAME
                        ' Exit For is needed because the list was just modified while being
                        ' enumerated.
                        customerGroups(aCust).Remove(rCust)
                        Exit For
                    End If
                Next
            End If
        Next

        ' If the last group was removed, populatePanels shows its message and closes the form.
        populatePanels()

        If primaryAR IsNot Nothing Then CustomerPanels.expandOrContractPanel(primaryAR, AdvantageControls.CollapsiblePanelContainer.ExpandPanelStyle.Expand, True)
    End Sub

    ''' <summary>
    ''' Handles a request to make the selected item the primary customer.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub expandAllHandler(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ReleaseButton.Click
        expandAll()
    End Sub

    ''' <summary>
    ''' Makes the last clicked linked customer the primary customer of its group.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub expandAll()
        Dim accountRef As String = Nothing
        Dim primaryCustomer As Customer = Nothing
        Dim primaryAccountRef As String = Nothing

        ' Find the selected account ref
        If lastClicked.MultiText(0) = String.Empty Then
            accountRef = lastClicked.MultiText(1)
        Else
            accountRef = lastClicked.MultiText(0)
        End If

        ' Only children are searched. If the ref is a parent, primaryCustomer stays Nothing and
        ' updatePanels throws before the code below runs.
        For Each aCust As Customer In customerGroups.Keys
            For Each rCust As Customer In customerGroups(aCust)
                If rCust.ACCOUNT_REF = accountRef Then
                    primaryCustomer = rCust
                    primaryAccountRef = aCust.ACCOUNT_REF
                    Exit For
                End If
            Next

            If primaryCustomer IsNot Nothing Then
                Exit For
            End If
        Next

        ' Make the selected customer the primary customer of its group.
        updatePanels(accountRef, primaryAccountRef)

        ' Update the panels to show the customers in the correct order.
        populatePanels()

        ' After the promotion, primaryCustomer is now a key, so its panel title is "ACCOUNT_REF -
        ' NAME".
        CustomerPanels.expandOrContractPanel(primaryCustomer.ACCOUNT_REF & " - " & primaryCustomer.NAME, AdvantageControls.CollapsiblePanelContainer.ExpandPanelStyle.Expand, True)
    End Sub

#End Region

End Class
