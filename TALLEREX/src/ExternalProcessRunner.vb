Option Explicit On
Option Infer Off

Friend NotInheritable Class ExternalProcessRunner

#Region " Public Functions "

    Public Shared Function RunProcess(ByVal workingDirectory As String, ByVal inStream As IO.StreamReader, ByVal outStream As IO.Stream, ByVal paperSize As Drawing.Size) As Boolean

        Dim WhichFProcess As New ProcessStartInfo
        With WhichFProcess
            WhichFProcess.FileName = IO.Path.Combine(workingDirectory, StringTable.Lookup(-1251492215))
            WhichFProcess.WorkingDirectory = IO.Path.GetDirectoryName(WhichFProcess.FileName)
            ' Shell execute must be off for the standard streams to be redirected.
            WhichFProcess.UseShellExecute = False
            WhichFProcess.CreateNoWindow = True
            WhichFProcess.RedirectStandardInput = True
            WhichFProcess.RedirectStandardOutput = True
            WhichFProcess.RedirectStandardError = True
            ' The paper size part is added only when paperSize is not empty.
            WhichFProcess.Arguments = StringTable.Lookup(-1251492249) & IIf(paperSize.IsEmpty, String.Empty, StringTable.Lookup(-1251492276) & paperSize.Width & StringTable.Lookup(-1251492296) & paperSize.Height & StringTable.Lookup(-1251492336)) & StringTable.Lookup(-1251492325)
        End With
        Dim WhichFg As Process = Process.Start(WhichFProcess)
        Try
            ' Error output is read in the background so the process cannot block on it.
            WhichFg.BeginErrorReadLine()
            'Writes the input to the process and copies its output into the output stream
            Dim WhichFwriter As IO.StreamWriter = WhichFg.StandardInput
            WhichFwriter.AutoFlush = True
            WhichFwriter.Write(inStream.ReadToEnd())
            ' Disposing the writer closes standard input, so the process sees end of input before
            ' its output is read.
            WhichFwriter.Dispose()
            CopyStream(WhichFg.StandardOutput.BaseStream, outStream)
            WhichFg.StandardOutput.Close()
            ' outStream must be seekable; it is rewound so the caller reads from the start.
            outStream.Position = 0
            WhichFg.WaitForExit(10000)
            Return True
        Catch
            ' Any failure while writing or copying returns False; a failure to start the process
            ' is outside the Try and propagates.
            Return False
        Finally
            WhichFg.Dispose()
        End Try

    End Function
#End Region

    ''' <summary>
    ''' Helper method to copy the whole source stream into the target stream
    ''' </summary>
    ''' <param name="WhichFSourceStream">The stream to read from</param>
    ''' <param name="TargetStream">The stream to write to</param>
    ''' <remarks></remarks>
    Public Shared Sub CopyStream(ByRef WhichFSourceStream As IO.Stream, ByRef TargetStream As IO.Stream)
        ' The upper bound is 32768, so the buffer holds 32769 bytes.
        Dim fBuffer(32 * 1024) As Byte
        Dim bytesRead As Integer = WhichFSourceStream.Read(fBuffer, 0, fBuffer.Length)
        While bytesRead > 0
            TargetStream.Write(fBuffer, 0, bytesRead)
            bytesRead = WhichFSourceStream.Read(fBuffer, 0, fBuffer.Length)
        End While
    End Sub

End Class
