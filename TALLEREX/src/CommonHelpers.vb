Public Module CommonHelpers

    ''' <summary>
    ''' Returns Nothing for a Nothing input; otherwise the type must be marked serializable or
    ''' ArgumentException is thrown before any copying.
    ''' </summary>
    Public Function DeepClone(Of T)(ByVal ObjectToBeCloned As T) As T
        Dim returnValue As T = Nothing

        If ObjectToBeCloned IsNot Nothing Then
            If ObjectToBeCloned.[GetType]().IsSerializable = False Then
                Throw New ArgumentException("Object is not serializable.", "ObjectToBeCloned")
            End If

            If Not [Object].ReferenceEquals(ObjectToBeCloned, Nothing) Then
                Dim formatter = New System.Runtime.Serialization.Formatters.Binary.BinaryFormatter()
                Dim stream = New System.IO.MemoryStream()
                Using stream
                    formatter.Serialize(stream, ObjectToBeCloned)
                    ' Serialize leaves the stream at its end, so it must be rewound before
                    ' Deserialize can read the copy back.
                    stream.Seek(0, System.IO.SeekOrigin.Begin)
                    returnValue = DirectCast(formatter.Deserialize(stream), T)
                End Using
            End If
        End If
        Return returnValue
    End Function

    Friend Function RoundToTwoPlaces(ByVal number As Decimal) As Decimal
        'this is required to ensure that the financial figures calculate correctly
        ' the internal rounding function uses banker's rounding which is correct for
        ' average figures, but not for financial

        ' The two-place rounding is taken from the original value, away from zero, so 2.344951
        ' gives 2.34 rather than being pushed up by an intermediate rounding.
        Dim twoDProunded As Decimal = Math.Round(number, 2, MidpointRounding.AwayFromZero)

        Return twoDProunded

    End Function

    Friend Function JoinItems(Of T)(ByVal list As Generic.List(Of T)) As String
        Return JoinWithSeparator(list, ",")

    End Function

    Friend Function JoinWithSeparator(Of T)(ByVal list As Generic.List(Of T), ByVal separator As String) As String
        'joins the elements of a list into a single string seperated by the separator
        Dim s As New Text.StringBuilder
        Dim first As Boolean = True

        ' The separator goes only between elements, so an empty list gives an empty string; a
        ' Nothing element throws on ToString.
        For Each element In list
            If first Then
                first = False
            Else
                s.Append(separator)
            End If

            s.Append(element.ToString)
        Next

        Return s.ToString

    End Function

    Friend Function RoundQuantity(dec As Decimal) As Decimal
        ' With 3 places configured, 1.2345 becomes 1.235 rather than the banker's 1.234.
        Dim numberOfDP As Integer = TALLEREX.SetupDataFunctions.SetupData.getQuantityDecimalPlaces

        Return Math.Round(dec, numberOfDP, MidpointRounding.AwayFromZero)

    End Function

    ''' <summary>
    ''' This should be done just before any database updates
    ''' </summary>
    ''' <param name="dec">The value to round</param>
    ''' <returns>A value correctly rounded to the required number of decimal places required by the settings</returns>
    ''' <remarks>MUST use the same MidpointRounding as other rounding functions</remarks>
    Friend Function RoundQuantityToDecimal(dec As Double) As Decimal
        Dim numberOfDP As Integer = TALLEREX.SetupDataFunctions.SetupData.getQuantityDecimalPlaces()
        ' This Double overload accepts at most 15 places, otherwise ArgumentOutOfRangeException,
        ' and its Double result is converted to Decimal on return.
        Return Math.Round(dec, numberOfDP, MidpointRounding.AwayFromZero)
    End Function

    Friend Function RoundUnitPrice(dec As Decimal) As Decimal
        Dim numberOfDP As Integer = TALLEREX.SetupDataFunctions.SetupData.getUnitPriceDecimalPlaces

        Return Math.Round(dec, numberOfDP, MidpointRounding.AwayFromZero)

    End Function

    Friend Function RoundUnitPriceToDecimal(dec As Double) As Decimal
        Dim numberOfDP As Integer = TALLEREX.SetupDataFunctions.SetupData.getUnitPriceDecimalPlaces
        Return Math.Round(dec, numberOfDP, MidpointRounding.AwayFromZero)
    End Function

    Friend Function FormatQuantity(dec As Decimal) As Decimal
        'quantity formatting relies on formatting rather than rounding to be displayed as it needs to return
        ' a decimal value which formatting won't do
        Dim quantityFormat As String = TALLEREX.SetupDataFunctions.SetupData.getQuantityFormat
        ' The configured format must give text CDec can parse in the current culture, or
        ' InvalidCastException is thrown; with "0.00", 1.236 gives "1.24" and then 1.24.
        Dim s As String = Format(dec, quantityFormat)
        Return CDec(s)
    End Function

    Public Function SplitFirstSegment(ByVal itemNumber As String) As String()
        ' split the item number at the first full stop into the head and the rest
        ' eg, SEC.SH.SI
        Dim shArray() As String = {String.Empty, String.Empty}

        ' Always returns two elements: Nothing or empty input gives two empty strings, and input
        ' with no FullStop gives the whole value plus an empty string.
        If Not String.IsNullOrEmpty(itemNumber) Then

            Dim iPos As Integer = itemNumber.IndexOf(FullStop)
            If iPos = -1 Then
                shArray = {itemNumber, String.Empty}
            Else
                ' A leading FullStop is dropped by recursing on the remainder, however many there
                ' are.
                If iPos = 0 Then
                    shArray = SplitFirstSegment(itemNumber.Substring(1))
                Else
                    Dim sh As String = itemNumber.Substring(0, iPos)
                    Dim si As String = itemNumber.Substring(iPos + 1)
                    shArray = {sh, si}
                End If
            End If

        End If

        Return shArray

    End Function

    Public Function FormatUnitPrice(dec As Decimal) As Decimal
        'unit price formatting relies on formatting rather than rounding to be displayed as it needs to return
        ' a decimal value which formatting won't do
        Dim unitPriceFormat As String = TALLEREX.SetupDataFunctions.SetupData.getUnitPriceFormat
        Dim s As String = Format(dec, unitPriceFormat)
        Return CDec(s)

    End Function

    Friend Function Truncate(s As String, length As Integer) As Object
        ' Nothing and empty both give String.Empty; length is a maximum, and a negative length
        ' throws from Substring.
        If String.IsNullOrEmpty(s) Then
            Return String.Empty
        Else
            If s.Length <= length Then
                Return s
            Else
                Return s.Substring(0, length)
            End If
        End If
    End Function

    Friend Function ReadFieldValue(ByVal dataReader As IDataRecord, ByVal columnIndex As Integer) As Object

        ReadFieldValue = New Object

        Dim fieldType As Type = dataReader.GetFieldType(columnIndex)
        ' For DBNull, CTypeDynamic of Nothing gives the field type's default, so numeric columns
        ' read as 0 and string columns as Nothing.
        If dataReader.IsDBNull(columnIndex) Then
            ReadFieldValue = CTypeDynamic(Nothing, fieldType)
        Else
            ReadFieldValue = CTypeDynamic(dataReader.GetValue(columnIndex), fieldType)
        End If

    End Function

    Friend Function CutAtDelimiter(s As String, delimiter As String, replaceWithDelimiter As Boolean) As String

        Dim s2 As String = Nothing

        If s Is Nothing OrElse Not s.Contains(delimiter) Then
            s2 = s
        Else
            ' Split breaks on any single character of delimiter, while Contains tested the whole
            ' string; the limit of 2 keeps later delimiters in the remainder, so "a-b-c" with "-"
            ' gives "b-c", or "-b-c" when replaceWithDelimiter is False.
            Dim selections() As String = s.Split(delimiter.ToCharArray, 2)

            If replaceWithDelimiter Then
                s2 = selections(1)
            Else
                s2 = delimiter + selections(1)
            End If
        End If

        Return s2

    End Function

    ''' <summary>Whether the text is Nothing, empty or only white space.</summary>
    <System.Runtime.CompilerServices.Extension>
    Friend Function isNullEmptyOrWhiteSpace(value As String) As Boolean
        Return String.IsNullOrWhiteSpace(value)
    End Function

End Module
