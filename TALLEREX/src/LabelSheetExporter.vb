' Drives label printing for chosen companies. ExportLabelSheet asks for companies while a database
' connection is open, then asks which sheet positions to fill. WriteLabelFile consumes the
' companies in list order as it meets selected cells. PrintLabelFile then hands the same file to
' the shell for printing, overriding a per-user registry value only for the print launch. The file
' must therefore be written before printing starts, and both steps rely on the shared path field.
Imports System.IO
Imports System.Data.SqlClient
Imports System.Drawing.Printing
Imports System.Management
Imports Microsoft.Win32
Imports AdvantageCommonCode

Friend Module LabelSheetExporter

    ''' <summary>
    ''' Shared by WriteLabelFile and PrintLabelFile, so the file that is written is the one opened
    ''' for printing.
    ''' </summary>
    Private labelFilePath As String = Settings.getValue("") & ""

#Region "Labels"
    ''' <summary>
    ''' Creates the label print file and sends it to the printer
    ''' </summary>
    Friend Sub ExportLabelSheet()
        Dim companies As New List(Of String)
        Dim labelSelection As FrmCrmLabelPrintingLabelSelection
        Dim positions As New HashSet(Of Point)
        ' The whole export runs only when ShowDemoWarning returns False; otherwise the sub does
        ' nothing.
        If Not OperationMenu.ShowDemoWarning() Then
            Dim companySelection As FrmCrmLabelPrintingCompanySelection
            Try
                DatabaseConfig.OpenConnection()
            Catch ex As SqlException
                MessageBox.Show("" & ex.Message, "", MessageBoxButtons.OK, MessageBoxIcon.Hand)
                Throw New RecoverableException
            End Try
            Try
                companySelection = New FrmCrmLabelPrintingCompanySelection
                If companySelection.ShowDialog() = DialogResult.Cancel Then
                    MessageBox.Show("", String.Empty, MessageBoxButtons.OK, MessageBoxIcon.Hand)
                    Return
                End If
                companies = companySelection.GetSelectedCompanies()
            Catch ex As Exception
                Throw
            Finally
                ' Closes the connection whether the company form was confirmed, cancelled or
                ' threw, because it is only needed while companies are being chosen.
                If DatabaseConfig.Connection IsNot Nothing AndAlso DatabaseConfig.Connection.State = ConnectionState.Open Then
                    DatabaseConfig.CloseConnection()
                End If
            End Try
            labelSelection = New FrmCrmLabelPrintingLabelSelection
            ' WriteLabelFile takes one company per selected position, in order, so the positions
            ' chosen next are used against this count.
            labelSelection.SetLabelCount(companies.Count)
            If labelSelection.ShowDialog() = DialogResult.Cancel Then
                MessageBox.Show("", String.Empty, MessageBoxButtons.OK, MessageBoxIcon.Hand)
                Return
            End If
            positions = labelSelection.SelectedPositions
            ' Writing must finish first, since PrintLabelFile opens the file at the same path.
            WriteLabelFile(companies, positions)
            PrintLabelFile()
        End If
    End Sub

    ''' <summary>
    ''' Builds a fixed grid of 7 rows by 3 columns, scanned row by row and left to right. Each
    ''' selected cell gets the next company and each unselected cell gets a placeholder line. For
    ''' example, with positions (0,0) and (2,1) selected, companies(0) fills row 0 column 0 and
    ''' companies(1) fills row 1 column 2.
    ''' </summary>
    Private Sub WriteLabelFile(companies As List(Of String), positions As HashSet(Of Point))
        Dim lines As New List(Of String)
        Dim companyIndex As Integer = 0
        ' Header lines come before the first row.
        lines.AddRange(New String() {"", "", "", ""})
        For row As Integer = 0 To 6
            lines.Add("")
            lines.AddRange(New String() {"", ""})
            If IsPositionSelected(0, row, positions) Then
                lines.AddRange(New String() {"", companies(companyIndex).Replace("", "")})
                companyIndex += 1
            Else
                lines.AddRange(New String() {""})
            End If
            lines.AddRange(New String() {""})
            lines.AddRange(New String() {""})
            If IsPositionSelected(1, row, positions) Then
                lines.AddRange(New String() {"", companies(companyIndex).Replace("", "")})
                companyIndex += 1
            Else
                lines.AddRange(New String() {""})
            End If
            lines.AddRange(New String() {""})
            lines.AddRange(New String() {""})
            If IsPositionSelected(2, row, positions) Then
                lines.AddRange(New String() {"", companies(companyIndex).Replace("", "")})
                companyIndex += 1
            Else
                lines.AddRange(New String() {""})
            End If
            lines.Add("")
        Next
        ' Trailing lines close the sheet; WriteAllLines replaces any earlier file at the path.
        lines.AddRange(New String() {"", ""})
        File.WriteAllLines(labelFilePath, lines.ToArray())
    End Sub

    ''' <summary>
    ''' Positions are stored as Point(column, row), so X is the column from 0 to 2 and Y is the row
    ''' from 0 to 6.
    ''' </summary>
    Private Function IsPositionSelected(column As Integer, row As Integer, positions As HashSet(Of Point)) As Boolean
        Dim position As New Point(column, row)
        Return positions.Contains(position)
    End Function

    Private Sub PrintLabelFile()
        ' The page setup value is replaced only for the print launch. The value read here is
        ' written back once the print process has exited.
        Dim pageSetup As Byte() = New Byte() {152, 1, 0, 0, 88, 3, 0, 0, 152, 1, 0, 0, 0, 0, 0, 0}
        Dim setupKey As RegistryKey = Registry.CurrentUser.CreateSubKey("")
        ' previousValue is Nothing when the value did not exist, which later decides between
        ' deleting and restoring it.
        Dim previousValue As Object = setupKey.GetValue("")
        setupKey.SetValue("", pageSetup)
        setupKey.Flush()
        setupKey.Close()
        Logger.WriteLog(Logger.LogLevel.INFO, "", 0, 0, 0)
        Dim startInfo As New ProcessStartInfo With {.Verb = "", .WindowStyle = ProcessWindowStyle.Hidden}
        Dim printer As New PrinterSettings
        Dim printerName As String = printer.PrinterName
        Using searcher As New ManagementObjectSearcher("")
            searcher.Get().Dispose()
        End Using
        startInfo.FileName = labelFilePath
        Logger.WriteLog(Logger.LogLevel.INFO, "", 0, 0, 0)
        ' Process.Start can return Nothing when it starts no new process, hence the
        ' null-conditional wait. The registry is restored after the print process exits, or at
        ' once when none was started.
        Using printProcess As Process = Process.Start(startInfo)
            printProcess?.WaitForExit()
        End Using
        Logger.WriteLog(Logger.LogLevel.INFO, "", 0, 0, 0)
        Dim restoreKey As RegistryKey = Registry.CurrentUser.CreateSubKey("")
        ' Deleting, rather than writing back, leaves the key as it was when the value had been
        ' absent; False avoids an error if the value is already gone.
        If previousValue Is Nothing Then
            restoreKey.DeleteValue("", False)
        Else
            restoreKey.SetValue("", previousValue)
        End If
        restoreKey.Flush()
        restoreKey.Close()
    End Sub
#End Region

End Module
