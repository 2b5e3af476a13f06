''' <summary>
''' Opens an accounts session for the data searcher, shows the searcher form, and closes the session
''' without recording changes, whether the form returns or throws. FindMatchingObjects pages through
''' a dataset batch by batch and collects every record whose named property has text equal to a
''' given value.
''' </summary>
Module SearchWorkflow
    Private reservedBuffer() As Byte

    Friend Sub RunSearchWorkflow()

        Cursor.Current = Cursors.WaitCursor
        ' Allocates 7,000,001 bytes, since ReDim takes the last index, and keeps them referenced
        ' for as long as the field holds them.
        ReDim reservedBuffer(7000000)
        ProgressReporter.ReportProgress(20, "Clearing third party codes", Nothing, Nothing, Nothing)
        SageAccountsSession.OpenSession(TALLEREX.Constants.AccountFilter.DataSearcher, False, 0, 0, False, False)
        Cursor.Current = Cursors.Arrow
        Try
            ShowDataSearcher()
        Catch ex As Exception
            Logger.WriteLog(Logger.LogLevel.ERROR, ex.Message, 0, 0, 0)
            Throw
        Finally
            ' Closes the session without flagging changes. The progress reset below runs only
            ' after a normal return.
            SageAccountsSession.CloseSession(False, True, False)
        End Try
        ProgressReporter.ReportProgress(0, String.Empty, Nothing, Nothing, Nothing)
        Cursor.Current = Cursors.Arrow
    End Sub

    Private Sub ShowDataSearcher()
        'Show the data searcher form
        Dim FrmSearcher As New FrmDataSearcher
        FrmSearcher.ShowDialog()
        FrmSearcher.Dispose()
    End Sub

    ''' <summary>
    ''' Batches are loaded from the start record each batch reports, until LoadBatch returns Nothing
    ''' or a batch says no data remains. The property is found once on the first row and reused, so
    ''' a missing field throws only when the dataset has rows.
    ''' </summary>
    Friend Function FindMatchingObjects(ByVal DataSetName As String, ByVal FieldName As String, ByVal FieldValue As String) As List(Of SageDataObject)
        Dim [continue] As Boolean = True
        Dim iteration As Integer = 1
        Dim batch As SageDataBatch
        Dim SDO As SageDataObject
        Dim SDOList As New List(Of SageDataObject)
        Dim property1 As System.Reflection.PropertyInfo = Nothing
        Dim Binary As Boolean = SageDataObject.getBinaryValueForDataSet(SageAccountsSession.GetCompanyVersion(), DataSetName)

        While [continue]
            batch = BatchLoader.LoadBatch(DataSetName, iteration, Binary)
            If batch Is Nothing Then
                Exit While
            End If
            For Each SDOWithHash As SageDataObjectWithHash In batch.GetRows()
                SDO = SDOWithHash.getSageDataObject()
                If property1 Is Nothing Then
                    property1 = CommonUtilities.FindProperty(SDO, FieldName)
                    If property1 Is Nothing Then
                        Throw New AdvantageCommonCode.RecoverableException("Failed to find field '" & FieldName & "' in dataset '" & DataSetName & "'")
                    End If
                End If
                ' Compares text, so a Long 42 matches "42". Rows whose value is Nothing never
                ' match.
                If (property1.GetValue(SDO, Nothing) IsNot Nothing AndAlso property1.GetValue(SDO, Nothing).ToString.Equals(FieldValue)) Then 'This should avoid the data type problems with long/int etc
                    SDOList.Add(SDO)
                End If
            Next SDOWithHash
            [continue] = batch.GetHasMoreData()
            iteration = batch.GetNextBatchStartRecordNumber()
        End While
        Return SDOList
    End Function

End Module
