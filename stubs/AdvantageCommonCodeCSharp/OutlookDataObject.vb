' Stand-in for the maker's drag-and-drop reader of mail attachments
' (AdvantageCommonCodeCSharp.Controls.OutlookDataObject, not served). With no COM here it reads the
' names and contents a drop carries under the two virtual-file formats as plain data: the names as
' text (or text lines), the contents as one stream or an array of streams.
Imports System.IO
Imports System.Windows.Forms

Namespace AdvantageCommonCodeCSharp.Controls

    Public Class OutlookDataObject
        Public Const CFSTR_FILEDESCRIPTORW As String = "FileGroupDescriptorW"
        Public Const CFSTR_FILECONTENTS As String = "FileContents"

        Private ReadOnly data As IDataObject

        Public Sub New(data As IDataObject)
            Me.data = data
        End Sub

        ''' <summary>The file names (String()) or the file contents (MemoryStream()) of the drop.</summary>
        Public Function GetData(format As String) As Object
            Dim value = data.GetData(format)
            If format = CFSTR_FILEDESCRIPTORW Then
                If TypeOf value Is String() Then Return value
                Return If(CStr(value), String.Empty).Split({vbCrLf, vbLf}, StringSplitOptions.RemoveEmptyEntries)
            End If
            If TypeOf value Is MemoryStream() Then Return value
            If TypeOf value Is MemoryStream Then Return New MemoryStream() {CType(value, MemoryStream)}
            If TypeOf value Is Byte() Then Return New MemoryStream() {New MemoryStream(CType(value, Byte()))}
            Return New MemoryStream() {}
        End Function
    End Class

End Namespace
