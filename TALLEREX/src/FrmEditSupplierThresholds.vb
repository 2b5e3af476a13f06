''' <summary>
''' Lets the user edit a threshold amount for each supplier account reference. LoadThresholds must
''' be called first: it builds a working dictionary holding every given supplier, keeping existing
''' amounts and giving 0 to the rest, then fills the list from it. Double-clicking a row prompts for
''' a new amount but changes only the row's displayed text. OK parses every row back into the same
''' dictionary, which GetThresholds returns to the caller.
''' </summary>
Public Class FrmEditSupplierThresholds

    Private _thresholds As Dictionary(Of String, Double) = Nothing

    Friend Sub LoadThresholds(suppliers As List(Of SupplierFunctions.SupplierCode), currentThresholds As Dictionary(Of String, Double))
        _thresholds = New Dictionary(Of String, Double)

        'At this point, currentThresholds only contains suppliers with their existing balance forward thresholds
        'So Need to also add all suppliers so that any not in existing thresholds have a 0 set...
        For Each s In suppliers
            Dim zAmount As Double = 0
            'Is on existing thresholds so keep amount
            If currentThresholds.ContainsKey(s.ACCOUNT_REF) Then zAmount = currentThresholds(s.ACCOUNT_REF)

            ' Add throws if two suppliers share an ACCOUNT_REF.
            _thresholds.Add(s.ACCOUNT_REF, zAmount)
        Next

        LoadSuppliers()

    End Sub

    Private Sub LoadSuppliers()
        ThresholdList.Items.Clear()

        For Each s In _thresholds
            Dim lviSupplier = New ListViewItem(New String() {s.Key, Format(s.Value, FORMAT_TWO_DECIMAL_PLACES)})
            ' The key is kept in Tag so OK can write each row back to its dictionary entry.
            lviSupplier.Tag = s.Key
            ThresholdList.Items.Add(lviSupplier)
        Next

    End Sub

    Friend Function GetThresholds() As Dictionary(Of String, Double)
        Return _thresholds
    End Function

    Private Sub ThresholdList_DoubleClick(sender As Object, e As EventArgs) Handles ThresholdList.DoubleClick

        Try
            ' With no row selected this indexing throws, and the outer Try ends the handler
            ' without any prompt.
            Dim index As Integer = ThresholdList.SelectedIndices(0)
            If index = -1 Then
                Exit Sub
            Else
                ThresholdList.Items(index).Checked = True

            End If
            Dim currentThreshold As Double = NumericInputHelpers.ParseDecimalText(ThresholdList.Items(index).SubItems(1).Text)

            Dim zResponse As String = InputBox("Enter just a number in the Threshold field for supplier" & vbCrLf & ThresholdList.Items(index).Text, "Threshold", Format(currentThreshold, FORMAT_TWO_DECIMAL_PLACES))
            Try
                ' Non-numeric input, or the empty string InputBox returns on Cancel, makes CDbl
                ' throw, so the row keeps its old amount.
                Dim zAmount = CDbl(zResponse)
                ThresholdList.Items(index).SubItems(1).Text = Format(zAmount, FORMAT_TWO_DECIMAL_PLACES)
            Catch
            End Try
        Catch
        End Try

    End Sub

    Private Sub OkButton_Click(sender As Object, e As EventArgs) Handles OkButton.Click

        For Each l As ListViewItem In ThresholdList.Items
            Dim zAmount As Double = 0
            Try
                ' Text that fails to parse is saved as 0.
                zAmount = CDbl(l.SubItems(1).Text)
            Catch
            End Try

            _thresholds(CStr(l.Tag)) = zAmount

        Next

        DialogResult = DialogResult.OK
        Close()
    End Sub

End Class
