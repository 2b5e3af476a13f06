''' <summary>
''' Builds one XLSX workbook by passing a shared document through each export step in list order,
''' then writes it out. Each step gets the document by reference, so a step may replace it for the
''' steps after it.
''' </summary>
Friend NotInheritable Class ExcelExportRunner

    Friend Shared Sub RunExport(ByVal steps As List(Of ExportStep), ByVal criteria As ReportCriteria, ByVal lines As List(Of OrderLine))
        Cursor.Current = Cursors.WaitCursor
        Dim index As Integer
        Dim document As AdvantageCommonCode.ExcelDocument
        Try
            document = AppEnvironment.CommonLibrary.createExcelDocument(AdvantageCommonCode.ExcelDocumentFileType.Xlsx)
            index = 0
            For Each exportStep As ExportStep In steps
                ' Step i gets lines(i), so lines needs at least as many entries as steps; a
                ' shorter list throws, and the general handler below reports it.
                exportStep(document, criteria, lines(index))
                index += 1
            Next
            Try
                ' Write errors stop here: a RecoverableException is dropped silently, and any
                ' other is shown but not logged.
                document.writeToFile(Nothing)
            Catch ex As AdvantageCommonCode.RecoverableException
            Catch ex As Exception
                Cursor.Current = Cursors.Arrow
                MessageBox.Show(StringTable.Lookup(-1251882497) & ex.Message, StringTable.Lookup(-1251788326), MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End Try
        Catch ex As AdvantageCommonCode.RecoverableException
            ' A RecoverableException with an empty message is ignored, with no dialog or log
            ' entry.
            If ex.Message <> String.Empty Then
                Cursor.Current = Cursors.Arrow
                MessageBox.Show(ex.Message, StringTable.Lookup(-1251882552), MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Logger.WriteLog(Logger.LogLevel.WARNING, ex.Message, 0, 0, 0)
            End If
        Catch ex As Exception
            Cursor.Current = Cursors.Arrow
            MessageBox.Show(StringTable.Lookup(-1251882577) & ex.Message, StringTable.Lookup(-1251882552), MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Logger.WriteLog(Logger.LogLevel.ERROR, ex.ToString, 0, 0, 0)
        Finally
            Cursor.Current = Cursors.Arrow
        End Try
    End Sub

    Friend Delegate Sub ExportStep(ByRef document As AdvantageCommonCode.ExcelDocument, ByVal criteria As ReportCriteria, ByVal line As OrderLine)

End Class
