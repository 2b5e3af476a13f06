Imports System.Globalization
Imports System.Text.RegularExpressions
Imports AdvantageCommonCode

Friend Module NumericInputHelpers

    ''' <summary>
    ''' Gets a decimal value from the text of a control.
    ''' </summary>
    ''' <param name="c">The control containing the value to be converted to decimal.</param>
    ''' <param name="blnAllowBlank">Returns 0 instead of showing an error when the text is not a number.</param>
    ''' <remarks>Will show an error message if the text is not a number.</remarks>
    Friend Function ParseControlDecimal(ByRef c As Control, blnAllowBlank As Boolean) As Decimal

        Try

            Dim currentDecimalSeparator As String = CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator
            ' Keeps only digits and the culture's decimal separator, so "$1,234.50" parses as
            ' 1234.50 under a period-separator culture. The minus sign is dropped, so "-5" gives
            ' 5. The backslash makes the separator a literal inside the character class.
            Dim regText As String = Regex.Replace(WithCultureDecimalSeparator(c.Text), "[^0-9\" & currentDecimalSeparator & "]", String.Empty)
            ParseControlDecimal = Decimal.Parse(regText)

        Catch ex As FormatException

            ' Any text that fails to parse, including empty text, becomes 0 when blanks are
            ' allowed.
            If blnAllowBlank Then
                ParseControlDecimal = 0
            Else
                MessageBox.Show("You must enter a whole decimal number in the selected field.", "Invalid Text", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                ' The message is shown before the throw, so callers only need to abandon the
                ' current action.
                Throw New RecoverableException()
            End If

        End Try

    End Function

    ''' <summary>
    ''' Typed entries use a period, the only separator the keypress filters allow, so it is read as
    ''' the culture's decimal separator when that separator is not already present.
    ''' </summary>
    Friend Function WithCultureDecimalSeparator(ByVal text As String) As String
        Dim currentDecimalSeparator As String = CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator
        If currentDecimalSeparator <> "." AndAlso Not text.Contains(currentDecimalSeparator) Then
            Return text.Replace(".", currentDecimalSeparator)
        End If
        Return text
    End Function

    ''' <summary>
    ''' Converts the text in c to a decimal value after removing everything
    ''' but numbers, the current decimal separator and the negative sign.
    ''' Shows a message and throws a RecoverableException if the result is not a number.
    ''' </summary>
    ''' <param name="c">The text to convert.</param>
    Friend Function ParseDecimalText(ByRef c As String) As Decimal

        Try
            ' Nothing returns 0 with no message, but an empty string fails to parse and does show
            ' the warning.
            If c Is Nothing Then Return 0
            Dim currentDecimalSeparator As String = CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator
            Dim currentNegativeSign As String = CultureInfo.CurrentCulture.NumberFormat.NegativeSign
            ' Unlike ParseControlDecimal, the culture's negative sign is kept, so "-$12.50"
            ' becomes "-12.50".
            Dim regText As String = Regex.Replace(WithCultureDecimalSeparator(c), "[^0-9\" & currentDecimalSeparator & currentNegativeSign & "]", String.Empty)
            ParseDecimalText = Decimal.Parse(regText)

        Catch ex As FormatException

            MessageBox.Show("You must enter a whole decimal number in the selected field.", "Invalid Text", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Throw New RecoverableException()

        End Try

    End Function

    Friend Sub FilterAmountKeyPress(ByVal sender As TextBox, ByVal e As KeyPressEventArgs)

        Dim IsValidCharacter As Boolean = True

        ' Restrict user to only hitting digits, backspace or a period
        ' in the database field into which this keyhander is
        ' intended to be attached via the KeyPress event even.
        If e.KeyChar >= "0"c And e.KeyChar <= "9"c _
        Or e.KeyChar = ChrW(Keys.Back) _
        Or e.KeyChar = "." Then

            ' Setting the Boolean value "False" means that the value is okay.
            IsValidCharacter = False

            ' Accept only one period.
            If e.KeyChar = "." Then
                ' The whole text is checked, selection included, so a period is refused even when
                ' it would replace the existing one.
                If sender.Text.Contains(".") Then
                    IsValidCharacter = True
                End If
            End If

        End If

        ' True here means the key is rejected.
        If IsValidCharacter = True Then
            ' If this is set "True" it signals the call handler to "swallow" the key press
            ' and not attach it to the textbox via the KeyPress event.
            e.Handled = True
        Else
            ' Set this to "False" to signal the call handler to append the character
            ' to the TextBox with which this KeypressHandler has been linked and fire the
            ' the call handler's own KeyPress method, if any.
            e.Handled = False
        End If
    End Sub


    Friend Sub FilterDigitKeyPress(ByVal sender As TextBox, ByVal e As KeyPressEventArgs)

        Dim IsInvalid As Boolean = True

        ' Restrict user to only hitting digits or backspace
        ' in the database field into which this keyhander is
        ' intended to be attached via the KeyPress event even.
        If _
            e.KeyChar >= "0"c And _
            e.KeyChar <= "9"c _
            Or e.KeyChar = ChrW(Keys.Back) _
            Then
            ' Every other key, including other control characters, is swallowed.
            IsInvalid = False
        End If

        If IsInvalid Then
            e.Handled = True
        Else
            e.Handled = False
        End If

    End Sub

    ''' <summary>
    ''' Strips the $ sign out of all currency values for the given control.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Friend Sub StripSeparatorsAndSelect(ByVal sender As TextBox, ByVal e As EventArgs)

        ' Only "$" is removed; group separators such as "," stay in the text.
        Dim stripped As String = sender.Text.Replace("$", String.Empty)
        sender.Text = stripped

        ' Any failure while selecting is ignored, so the text change still stands.
        Try
            sender.Select(0, stripped.Length)
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Only allows digits, backspace and a single period
    ''' as keypress values.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Friend Sub FilterDecimalKeyPress(ByVal sender As TextBox, ByVal e As KeyPressEventArgs)
        Dim IsValidCharacter As Boolean = True

        ' Restrict user to only hitting digits, backspace or a period
        ' in the database field into which this keyhander is
        ' intended to be attached via the KeyPress event even.
        If e.KeyChar >= "0"c And e.KeyChar <= "9"c _
        Or e.KeyChar = ChrW(Keys.Back) _
        Or e.KeyChar = "." Then

            ' Setting the Boolean value "False" means that the value is okay.
            IsValidCharacter = False

            ' The check is a literal period, not the culture's decimal separator.
            If e.KeyChar = "." Then
                ' Accept only one decimal in the textbox.
                If sender.Text.Contains(".") Then
                    IsValidCharacter = True
                End If
            End If

        End If

        If IsValidCharacter = True Then
            ' If this is set "True" it signals the call handler to "swallow" the key press
            ' and not attach it to the textbox via the KeyPress event.
            e.Handled = True
        Else
            ' Set this to "False" to signal the call handler to append the character
            ' to the TextBox with which this KeypressHandler has been linked and fire the
            ' the call handler's own KeyPress method, if any.
            e.Handled = False
        End If
    End Sub

End Module
