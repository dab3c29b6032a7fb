' Loads rows into application objects from either a password-protected OLE DB database or JSON
' tables stored as entries of a zip archive. SetMdbReader or SetExpandoReader fills the shared
' connection and the reader factory delegate; after OpenConnection, the OleDbGenericDataReader
' overloads call that factory through DataGetReader and walk the rows, handing each to caller
' callbacks or mapping it onto a new object by property name. A row whose callback fails is
' reported through ShowError and skipped, and the reader is closed after the last row.
Imports System.Data.OleDb
Imports BellaTroShared
Imports System.Dynamic
Imports ICSharpCode.SharpZipLib.Zip
Imports System.IO
Imports System.Text
Imports NetJSON
Imports System.Reflection
Imports System.Data

Public Class clsDataLoader
    ''' <summary>
    ''' Set by SetMdbReader or SetExpandoReader; it must be opened with OpenConnection before any
    ''' query runs, since both readers read through it.
    ''' </summary>
    Public cnData As IDbConnection
    ''' <summary>
    ''' Takes a query or table name and name/value parameters and returns a reader; the OLE DB
    ''' version returns Nothing when the query cannot run, which every loop below tests for.
    ''' </summary>
    Public FuncGetReader As Func(Of String, Tuple(Of String, Object)(), IDataReader)
    ''' <summary>
    ''' Assigned only by SetMdbReader; the zip-based setup leaves both factories unset.
    ''' </summary>
    Public GetDbCommand As Func(Of IDbCommand)
    Public GetDbParameter As Func(Of IDbDataParameter)

    Public Sub OpenConnection()
        ' Checking State first makes repeated calls harmless.
        If cnData.State <> ConnectionState.Open Then
            cnData.Open()
        End If
    End Sub

    Public Sub CloseConnection()
        cnData.Close()
    End Sub

    ''' <summary>
    ''' The overloads below pass their Parametri array through unchanged, so the factory may receive
    ''' Nothing instead of an empty array.
    ''' </summary>
    Public Function DataGetReader(QueryName As String, ParamArray ParamList As Tuple(Of String, Object)()) As IDataReader
        Return FuncGetReader(QueryName, ParamList)
    End Function

    ''' <summary>
    ''' ObjectCreator builds one object from the current row and CollectionCreator stores it;
    ''' RecordReadAction, when given, then receives the reader itself, still on the same row.
    ''' </summary>
    Public Sub OleDbGenericDataReader(QueryName As String, ObjectCreator As Func(Of IDataReader, Object), CollectionCreator As Action(Of Object), Optional Parametri As Tuple(Of String, Object)() = Nothing, Optional RecordReadAction As Action(Of Object) = Nothing)
        Dim dataGen As IDataReader = DataGetReader(QueryName, Parametri)
        ' A Nothing reader, for example after a failed OLE DB query (already reported), means no rows.
        If dataGen Is Nothing Then Exit Sub
        Do While dataGen.Read
            Try
                CollectionCreator.Invoke(ObjectCreator.Invoke(dataGen))
                If RecordReadAction IsNot Nothing Then RecordReadAction(dataGen)
            Catch ex As Exception
                ShowError(ex)
            End Try
        Loop
        dataGen.Close()
    End Sub

    ''' <summary>
    ''' Variant for callers that consume each row directly, without a separate collection step.
    ''' </summary>
    Public Sub OleDbGenericDataReader(QueryName As String, ObjectCreator As Action(Of IDataReader), Optional Parametri As Tuple(Of String, Object)() = Nothing, Optional RecordReadAction As Action(Of Object) = Nothing)

        Dim dataGen As IDataReader = DataGetReader(QueryName, Parametri)
        If dataGen Is Nothing Then Exit Sub
        Do While dataGen.Read
            Try
                ObjectCreator.Invoke(dataGen)
                If RecordReadAction IsNot Nothing Then RecordReadAction(dataGen)
            Catch ex As Exception
                ShowError(ex)
            End Try
        Loop
        dataGen.Close()
    End Sub

    ''' <summary>
    ''' Maps each row onto a new ObjectType instance by matching public instance property names to
    ''' column names, so ObjectType needs a parameterless constructor and a readable column for
    ''' every public property.
    ''' </summary>
    Public Sub OleDbGenericDataReader(QueryName As String, ObjectType As Type, CollectionCreator As Action(Of Object), Parametri As Tuple(Of String, Object)(), RecordReadAction As Action(Of Object))

        Dim dataGen As IDataReader = DataGetReader(QueryName, Parametri)
        Dim NuovoObj As Object
        Dim Prop As PropertyInfo
        Dim TipoProp As Type
        Dim Properties As PropertyInfo()
        ' The property list is read once per call rather than once per row.
        Properties = ObjectType.GetProperties(BindingFlags.Instance Or BindingFlags.Public)
        If dataGen Is Nothing Then Exit Sub
        Do While dataGen.Read
            Try
                NuovoObj = Activator.CreateInstance(ObjectType)
                For Each Prop In Properties
                    TipoProp = Prop.PropertyType
                    ' Null column values are replaced through Nz with "" for String properties and
                    ' 0 for all other types.
                    If TipoProp Is GetType(String) Then
                        Prop.SetValue(NuovoObj, Nz(dataGen(Prop.Name), ""), Nothing)
                    Else
                        Prop.SetValue(NuovoObj, Nz(dataGen(Prop.Name), 0), Nothing)
                    End If
                Next
                CollectionCreator.Invoke(NuovoObj)
                If RecordReadAction IsNot Nothing Then RecordReadAction(dataGen)
            Catch ex As Exception
                ShowError(ex)
            End Try
        Loop
        dataGen.Close()
    End Sub

    ''' <summary>
    ''' QueryName is used as a table name because the command type is TableDirect, so each call
    ''' reads a whole table from the database file in the application's database folder.
    ''' </summary>
    Public Shared Sub SetMdbReader(DataLoader As clsDataLoader)
        DataLoader.cnData = New OleDbConnection(String.Format("Provider=Microsoft.Jet.OLEDB.4.0;Data Source={0};Jet OLEDB:Database Password={1}", Path.Combine(ApplicationInfo.ApplicationDBDir, ApplicationInfo.DatabaseName), ApplicationInfo.DatabasePassword))
        DataLoader.FuncGetReader = Function(QueryName As String, ParamList As Tuple(Of String, Object)())
                                       If DataLoader.cnData Is Nothing Then Return Nothing
                                       Try
                                           Dim cmd As OleDbCommand = New OleDbCommand(QueryName, DataLoader.cnData)
                                           cmd.CommandType = CommandType.TableDirect
                                           ' The adapter's SelectCommand is cmd itself, so
                                           ' parameters added through it land on the command
                                           ' executed below; OLE DB binds them by position, so
                                           ' ParamList order matters.
                                           Dim da As New OleDbDataAdapter(cmd)
                                           If Not ParamList Is Nothing Then
                                               Dim Prm As OleDbParameter
                                               For Each par In ParamList
                                                   Prm = New OleDbParameter(par.Item1, par.Item2)
                                                   da.SelectCommand.Parameters.Add(Prm)
                                               Next
                                           End If
                                           ' The reader is returned open and the caller closes it;
                                           ' any error is shown and turned into Nothing.
                                           Dim dataGen As OleDbDataReader = cmd.ExecuteReader()
                                           Return dataGen
                                       Catch ex As Exception
                                           ShowError(ex)
                                           Return Nothing
                                       End Try
                                   End Function
        DataLoader.GetDbParameter = Function() New OleDbParameter
        DataLoader.GetDbCommand = Function() New OleDbCommand
    End Sub

    ''' <summary>
    ''' Each archive entry holds one table as a JSON array; QueryName is the entry name and
    ''' ParamList is ignored, so any filtering is left to the caller.
    ''' </summary>
    Public Shared Sub SetExpandoReader(DataLoader As clsDataLoader)
        DataLoader.cnData = New clsExpandoZipConnection With {
            .ConnectionString = Path.Combine(ApplicationInfo.ApplicationDBDir, ApplicationInfo.ZipName),
            .Password = ApplicationInfo.ZipPassword
        }
        DataLoader.FuncGetReader = Function(QueryName As String, ParamList As Tuple(Of String, Object)())
                                       ' Each call parses the whole entry anew and wraps the list
                                       ' in a reader with debug checks off; zf exists only while
                                       ' the connection is open.
                                       Return New clsExpandoReader(Of ExpandoObject)(GetExpandoList(DirectCast(DataLoader.cnData, clsExpandoZipConnection).zf, QueryName), False)

                                   End Function
    End Sub

    ''' <summary>
    ''' Uses an archive the caller has already opened and leaves it open; closing the StreamReader
    ''' closes only the entry's stream.
    ''' </summary>
    Public Shared Function GetExpandoList(zf As ZipFile, table As String) As List(Of ExpandoObject)
        Dim ze As ZipEntry = zf.GetEntry(table)
        Dim s As Stream = zf.GetInputStream(ze)
        ' Text without a byte order mark is decoded with the system default encoding.
        Dim sr As New StreamReader(s, Encoding.Default)

        Dim List As List(Of ExpandoObject) = NetJSON.NetJSON.Deserialize(Of List(Of ExpandoObject))(sr)
        sr.Close()
        Return List
    End Function

    ''' <summary>
    ''' Self-contained variant that opens the archive file, reads one entry and releases both file
    ''' and archive before returning.
    ''' </summary>
    Public Shared Function GetExpandoList(archiveFilenameIn As String, password As String, table As String) As List(Of ExpandoObject)
        Dim Files As ZipFile = Nothing
        Dim ze As ZipEntry = Nothing
        Dim fs As FileStream = System.IO.File.OpenRead(archiveFilenameIn)
        Try
            Files = New ZipFile(fs)
            If Not String.IsNullOrEmpty(password) Then
                Files.Password = password
            End If
            ze = Files.GetEntry(table)
            Dim s As System.IO.Stream = Files.GetInputStream(ze)
            Dim sr As New StreamReader(s, System.Text.Encoding.Default)

            Dim List As List(Of ExpandoObject) = NetJSON.NetJSON.Deserialize(Of List(Of ExpandoObject))(sr)
            sr.Close()
            Return List
        Finally
            ' Released whether or not the table could be read.
            fs.Close()
            If Files IsNot Nothing Then Files.Close()
        End Try
    End Function

    ''' <summary>
    ''' Reads a column by name from the current row and hands the value and the fallback to Nz.
    ''' </summary>
    Public Shared Function GetField(dr As IDataReader, FieldName As String, Optional defaultvalue As Object = "") As Object
        Return Nz(dr(FieldName), defaultvalue)
    End Function
End Class
