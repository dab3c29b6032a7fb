' Lets a zip archive act as a database connection so the data loader can hold it as any
' IDbConnection. ConnectionString is the archive path; Open opens the file, wraps it in a ZipFile
' and applies Password, and readers then pull entries through zf. Close releases both and clears
' them, so zf can be used only between Open and Close.
Imports System.Data
Imports ICSharpCode.SharpZipLib.Zip
Imports System.IO

Public Class clsExpandoZipConnection
    Implements IDbConnection
    ''' <summary>
    ''' Kept so Close can release the file handle together with the archive.
    ''' </summary>
    Private Fs As FileStream
    Property zf As ZipFile

#Region " IDbConnection Support"
    Public Property ConnectionString As String Implements IDbConnection.ConnectionString
    Public Property Password As String = ""

    Public ReadOnly Property ConnectionTimeout As Integer Implements IDbConnection.ConnectionTimeout
        Get
            Throw New System.NotImplementedException()
        End Get
    End Property

    Public ReadOnly Property Database As String Implements IDbConnection.Database
        Get
            Throw New System.NotImplementedException()
        End Get
    End Property

    ''' <summary>
    ''' Changed only by Open and Close, and reported through State.
    ''' </summary>
    Dim _State As ConnectionState = ConnectionState.Closed
#End Region

    Public ReadOnly Property State As ConnectionState Implements IDbConnection.State
        Get
            Return _State
        End Get
    End Property


    Public Overloads Sub ChangeDatabase(databaseName As String) Implements IDbConnection.ChangeDatabase
        Throw New System.NotImplementedException()
    End Sub


    Public Overloads Sub Close() Implements IDbConnection.Close
        ' Both handles are closed and cleared, so a later Open starts from a fresh file handle and
        ' archive.
        Fs.Close()
        zf.Close()
        _State = ConnectionState.Closed
        Fs = Nothing
        zf = Nothing
    End Sub


    Public Overloads Sub Open() Implements IDbConnection.Open
        Fs = System.IO.File.OpenRead(ConnectionString)
        zf = New ZipFile(Fs)
        ' Set before any entry is read, because encrypted entries are decrypted with this
        ' password.
        zf.Password = Password
        _State = ConnectionState.Open
    End Sub

    Public Function BeginTransaction() As IDbTransaction Implements IDbConnection.BeginTransaction
        Throw New System.NotImplementedException()
    End Function

    Public Function BeginTransaction(il As IsolationLevel) As IDbTransaction Implements IDbConnection.BeginTransaction
        Throw New System.NotImplementedException()
    End Function

    Public Function CreateCommand() As IDbCommand Implements IDbConnection.CreateCommand
        Throw New System.NotImplementedException()
    End Function

#Region "IDisposable Support"
    Private disposedValue As Boolean ' Per rilevare chiamate ridondanti

    ' IDisposable
    Protected Overridable Sub Dispose(disposing As Boolean)
        ' disposedValue makes any further Dispose call do nothing.
        If Not Me.disposedValue Then
            If disposing Then
                ' An open archive is closed, and its file released.
                If _State = ConnectionState.Open Then Close()
            End If
        End If
        Me.disposedValue = True
    End Sub

    ' Questo codice è aggiunto da Visual Basic per implementare in modo corretto il modello Disposable.
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Non modificare questo codice. Inserire il codice di pulitura in Dispose(disposing As Boolean).
        Dispose(True)
    End Sub
#End Region

End Class
