' Stand-in for Pechkin (an HTML-to-PDF renderer, not served): the page's text, with its markup
' taken out, is written as a plain single-font PDF, one page per 60 lines.
Imports System.IO
Imports System.Text

Namespace Pechkin

    Public Class GlobalConfig
        Public Property DocumentTitle As String = String.Empty
        Public Property PaperSize As Drawing.Printing.PaperKind = Drawing.Printing.PaperKind.A4

        Public Function SetDocumentTitle(title As String) As GlobalConfig
            DocumentTitle = title
            Return Me
        End Function

        Public Function SetPaperSize(kind As Drawing.Printing.PaperKind) As GlobalConfig
            PaperSize = kind
            Return Me
        End Function
    End Class

    ''' <summary>How one page source is read; the stand-in keeps the settings but renders text only.</summary>
    Public Class ObjectConfig
        Public Property FallbackEncoding As Encoding = Encoding.UTF8
        Public Property LoadImages As Boolean
        Public Property PrintBackground As Boolean
        Public Property ScreenMediaType As Boolean
        Public Property AllowLocalContent As Boolean

        Public Function SetFallbackEncoding(value As Encoding) As ObjectConfig
            FallbackEncoding = value
            Return Me
        End Function
        Public Function SetLoadImages(value As Boolean) As ObjectConfig
            LoadImages = value
            Return Me
        End Function
        Public Function SetPrintBackground(value As Boolean) As ObjectConfig
            PrintBackground = value
            Return Me
        End Function
        Public Function SetScreenMediaType(value As Boolean) As ObjectConfig
            ScreenMediaType = value
            Return Me
        End Function
        Public Function SetAllowLocalContent(value As Boolean) As ObjectConfig
            AllowLocalContent = value
            Return Me
        End Function
    End Class

    Public Interface IPechkin
        Function Convert(config As ObjectConfig, html As String) As Byte()
    End Interface

    Namespace Synchronized
        Public Class SynchronizedPechkin
            Implements IPechkin

            Private Shared ReadOnly gate As New Object
            Private ReadOnly settings As GlobalConfig

            Public Sub New(config As GlobalConfig)
                settings = config
            End Sub

            Public Function Convert(config As ObjectConfig, html As String) As Byte() Implements IPechkin.Convert
                SyncLock gate
                    ' The config argument and the GlobalConfig paper size are both ignored here.
                    ' Every call yields plain Helvetica text on A4 pages, with the markup stripped
                    ' and no images or backgrounds. Pechkin itself renders the HTML through
                    ' wkhtmltopdf, using the ObjectConfig settings and the paper size that was
                    ' set.
                    Return TextPdf.Write(settings.DocumentTitle, TextPdf.PageText(html))
                End SyncLock
            End Function
        End Class
    End Namespace

    ''' <summary>Writes lines of text as a minimal PDF (Helvetica, A4).</summary>
    Public NotInheritable Class TextPdf

        ''' <summary>The text of an HTML page: block ends become line breaks, tags are dropped, entities read.</summary>
        Public Shared Function PageText(html As String) As List(Of String)
            Dim text = RegularExpressions.Regex.Replace(If(html, String.Empty), "<\s*(br|/tr|/p|/div|/h\d|pageBreak)\s*/?>", vbLf, RegularExpressions.RegexOptions.IgnoreCase)
            text = RegularExpressions.Regex.Replace(text, "<\s*/td\s*>", " ", RegularExpressions.RegexOptions.IgnoreCase)
            text = RegularExpressions.Regex.Replace(text, "<[^>]*>", String.Empty)
            text = Net.WebUtility.HtmlDecode(text)
            Return text.Split(ControlChars.Lf).Select(Function(l) RegularExpressions.Regex.Replace(l, "\s+", " ").Trim()).Where(Function(l) l <> String.Empty).ToList()
        End Function

        Public Shared Function Write(title As String, lines As List(Of String)) As Byte()
            Dim pages = New List(Of List(Of String))
            For i = 0 To Math.Max(lines.Count - 1, 0) Step 60
                pages.Add(lines.Skip(i).Take(60).ToList())
            Next
            Dim objects As New List(Of String)
            objects.Add("<< /Type /Catalog /Pages 2 0 R >>")
            Dim kids = String.Join(" ", Enumerable.Range(0, pages.Count).Select(Function(p) (4 + p * 2) & " 0 R"))
            objects.Add("<< /Type /Pages /Kids [" & kids & "] /Count " & pages.Count & " >>")
            objects.Add("<< /Type /Font /Subtype /Type1 /BaseFont /Helvetica /Encoding /WinAnsiEncoding >>")
            For Each page In pages
                Dim content As New StringBuilder("BT /F1 10 Tf 50 800 Td 13 TL" & vbLf)
                For Each line In page
                    content.Append("(" & line.Replace("\", "\\").Replace("(", "\(").Replace(")", "\)") & ") Tj T*" & vbLf)
                Next
                content.Append("ET")
                objects.Add("<< /Type /Page /Parent 2 0 R /MediaBox [0 0 595 842] /Resources << /Font << /F1 3 0 R >> >> /Contents " & (objects.Count + 2) & " 0 R >>")
                objects.Add("<< /Length " & Encoding.GetEncoding(1252).GetByteCount(content.ToString()) & " >>" & vbLf & "stream" & vbLf & content.ToString() & vbLf & "endstream")
            Next
            objects.Add("<< /Title (" & If(title, String.Empty).Replace("(", "\(").Replace(")", "\)") & ") >>")
            Dim enc = Encoding.GetEncoding(1252)
            Using stream As New MemoryStream()
                Dim offsets As New List(Of Long)
                Dim put = Sub(s As String)
                              Dim b = enc.GetBytes(s)
                              stream.Write(b, 0, b.Length)
                          End Sub
                put("%PDF-1.4" & vbLf)
                For i = 0 To objects.Count - 1
                    offsets.Add(stream.Position)
                    put((i + 1) & " 0 obj" & vbLf & objects(i) & vbLf & "endobj" & vbLf)
                Next
                Dim xref = stream.Position
                put("xref" & vbLf & "0 " & (objects.Count + 1) & vbLf & "0000000000 65535 f " & vbLf)
                For Each offset In offsets
                    put(offset.ToString("0000000000") & " 00000 n " & vbLf)
                Next
                put("trailer" & vbLf & "<< /Size " & (objects.Count + 1) & " /Root 1 0 R /Info " & objects.Count & " 0 R >>" & vbLf & "startxref" & vbLf & xref & vbLf & "%%EOF" & vbLf)
                Return stream.ToArray()
            End Using
        End Function

    End Class

End Namespace
