' Stand-in for ADODB (not served): the ADO connection and recordset used by LegacyDbReader.
' There is no database server or OLE DB provider on this machine, so Connection.Open always
' fails with a COMException, as a failed connection does, and no command can run. A recordset
' is therefore never filled: it is closed, at end of file, and has no fields.

Imports System.Runtime.InteropServices

Namespace ADODB

    ''' <summary>A connection to a data source. It can never be opened here.</summary>
    Public Class Connection

        ' E_FAIL, the HRESULT a provider reports when it cannot connect.
        Private Const E_FAIL As Integer = &H80004005
        ' The HRESULT for an operation on a closed object.
        Private Const E_CLOSED As Integer = &H800A0E78

        ''' <summary>Tries to open the connection; always fails, there is no provider here.</summary>
        Public Sub Open(ByVal connectionString As String, ByVal userId As String, ByVal password As String)
            ' Neither the connection string nor the password goes into the message.
            If String.IsNullOrEmpty(connectionString) Then
                Throw New COMException("Cannot open the connection: no connection string was given.", E_FAIL)
            End If
            Throw New COMException("Cannot open the connection: no OLE DB provider or database server is available on this machine.", E_FAIL)
        End Sub

        ''' <summary>Runs a command and returns its records; the connection is never open, so this fails.</summary>
        Public Function Execute(ByVal commandText As String) As Recordset
            Throw New COMException("Operation is not allowed when the object is closed.", E_CLOSED)
        End Function

        ''' <summary>Closes the connection (it was never open).</summary>
        Public Sub Close()
        End Sub
    End Class

    ''' <summary>A set of records. Never filled here.</summary>
    Public Class Recordset

        ' The HRESULT for a move or read with no current record.
        Private Const E_NO_RECORD As Integer = &H800A0BCD

        Private ReadOnly mFields As New Fields()

        Friend Sub New()
        End Sub

        ''' <summary>True when there is no current record; always so here.</summary>
        Public ReadOnly Property EOF As Boolean
            Get
                Return True
            End Get
        End Property

        ''' <summary>The fields of the current record; there are none.</summary>
        Public ReadOnly Property Fields As Fields
            Get
                Return mFields
            End Get
        End Property

        ''' <summary>Moves to the next record; there is none.</summary>
        Public Sub MoveNext()
            Throw New COMException("Either BOF or EOF is True, or the current record has been deleted.", E_NO_RECORD)
        End Sub

        ''' <summary>Closes the recordset (it was never open).</summary>
        Public Sub Close()
        End Sub
    End Class

    ''' <summary>The fields of a record, looked up by name or position. Always empty here.</summary>
    Public Class Fields

        ' The HRESULT for a name or position that is not in the collection.
        Private Const E_NOT_FOUND As Integer = &H800A0CC1

        Friend Sub New()
        End Sub

        ''' <summary>The field with the given name or position; no field exists, so this fails.</summary>
        Default Public ReadOnly Property Item(ByVal index As Object) As Field
            Get
                Throw New COMException("Item cannot be found in the collection corresponding to the requested name or ordinal.", E_NOT_FOUND)
            End Get
        End Property
    End Class

    ''' <summary>One field of a record. None is ever made here.</summary>
    Public Class Field

        Private Sub New()
        End Sub

        ''' <summary>The field's value.</summary>
        Public ReadOnly Property Value As Object
            Get
                Return Nothing
            End Get
        End Property
    End Class

End Namespace
