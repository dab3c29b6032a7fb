' Presents a sequence of dictionary-backed objects, in practice ExpandoObject rows parsed from
' JSON, as an IDataReader so the loader's row loops can consume them like database rows. Read
' advances a single enumerator, and the string indexer looks up a key on the current item, giving
' Nothing for fields the item lacks. In debug mode the constructor first gathers every key found
' anywhere in the list, and the indexer then rejects names outside that set apart from a few
' tolerated ones. Close and Dispose release the enumerator and mark the reader closed.
Option Compare Text
Imports System.Data
Imports System.Dynamic

Public Class clsExpandoReader(Of T As Class)
    Implements IDataReader

    ''' <summary>
    ''' Obtained once in the constructor, so the reader is forward-only and cannot be rewound.
    ''' </summary>
    Dim _iterator As Collections.Generic.IEnumerator(Of T)
    Dim _debugmode As Boolean = False
    ''' <summary>
    ''' Used as a set: in debug mode it holds every key seen in any item, and the Boolean value is
    ''' always True.
    ''' </summary>
    Dim TestField As New Generic.Dictionary(Of String, Boolean)
    Public Sub New(list As IEnumerable(Of T))
        _iterator = list.GetEnumerator
    End Sub

    ''' <summary>
    ''' With debugmode on, the list is enumerated in full to collect keys, separately from
    ''' _iterator, so the source must allow more than one enumeration; each item must also convert
    ''' to IDictionary(Of String, Object), as ExpandoObject does.
    ''' </summary>
    Public Sub New(list As IEnumerable(Of T), debugmode As Boolean)
        _iterator = list.GetEnumerator
        _debugmode = debugmode
        If _debugmode Then
            list.ToList.ForEach(Sub(item)
                                    CType(item, IDictionary(Of String, Object)).Keys.ToList().ForEach(Sub(K)
                                                                                                          If Not TestField.ContainsKey(K) Then
                                                                                                              TestField.Add(K, True)
                                                                                                          End If
                                                                                                      End Sub)
                                End Sub)
        End If

    End Sub

    ''' <summary>
    ''' Determina la profondità di nidificazione nella riga corrente.
    ''' </summary>
    Public ReadOnly Property Depth As Integer Implements IDataReader.Depth

    ''' <summary>
    ''' Determina se DataReader è chiuso oppure no.
    ''' </summary>
    Public ReadOnly Property IsClosed As Boolean Implements IDataReader.IsClosed
        Get
            Return _closed
        End Get
    End Property
    Private _closed As Boolean

    ''' <summary>
    ''' Ottiene il numero di righe delle istruzioni Transact-SQL.
    ''' </summary>
    Public ReadOnly Property RecordsAffected As Integer Implements IDataReader.RecordsAffected

    ''' <summary>
    ''' Chiude DataReader dell'oggetto.
    ''' </summary>
    Public Overloads Sub Close() Implements IDataReader.Close
        ' Disposes the enumerator. Depth and RecordsAffected are never set, so they stay 0.
        _iterator.Dispose()
        _closed = True
    End Sub

    ''' <summary>
    ''' Restituisce un oggetto DataTable che descrive i metadati della colonna di DataReader.
    ''' </summary>
    Public Function GetSchemaTable() As DataTable Implements IDataReader.GetSchemaTable
        Throw New NotImplementedException()
    End Function

    ''' <summary>
    ''' Quando le istruzioni Transact-SQL sono stampate in serie, ottiene i risultati di ogni istruzione.
    ''' </summary>
    Public Function NextResult() As Boolean Implements IDataReader.NextResult
        Throw New NotImplementedException()
    End Function

    ''' <summary>
    ''' Ottiene informazioni per la funzione del lettore della raccolta.
    ''' </summary>
    Public Function Read() As Boolean Implements IDataReader.Read
        ' Returns False after the last item; the indexer may be used only after this has returned
        ' True.
        Return _iterator.MoveNext()
    End Function

    ''' <summary>
    ''' Libera le risorse utilizzate dal lettore dei dati.
    ''' </summary>
    Public Sub Dispose() Implements IDataReader.Dispose
        ' Delegates to Close, so a Using block also releases the enumerator.
        Close()
    End Sub

    Public Function GetName(i As Integer) As String Implements IDataRecord.GetName
        Throw New NotImplementedException()
    End Function

    Public Function GetDataTypeName(i As Integer) As String Implements IDataRecord.GetDataTypeName
        Throw New NotImplementedException()
    End Function

    Public Function GetFieldType(i As Integer) As Type Implements IDataRecord.GetFieldType
        Throw New NotImplementedException()
    End Function

    Public Function GetValue(i As Integer) As Object Implements IDataRecord.GetValue
        Throw New NotImplementedException()
    End Function

    Public Function GetValues(values() As Object) As Integer Implements IDataRecord.GetValues
        Throw New NotImplementedException()
    End Function

    Public Function GetOrdinal(name As String) As Integer Implements IDataRecord.GetOrdinal
        Throw New NotImplementedException()
    End Function

    Public Function GetBoolean(i As Integer) As Boolean Implements IDataRecord.GetBoolean
        Return CBool(GetValue(i))
    End Function

    Public Function GetByte(i As Integer) As Byte Implements IDataRecord.GetByte
        Return CByte(GetValue(i))
    End Function

    Public Function GetBytes(i As Integer, fieldOffset As Long, buffer() As Byte, bufferoffset As Integer, length As Integer) As Long Implements IDataRecord.GetBytes
        Throw New NotImplementedException()
    End Function

    Public Function GetChar(i As Integer) As Char Implements IDataRecord.GetChar
        Return CChar(GetValue(i))
    End Function

    Public Function GetChars(i As Integer, fieldoffset As Long, buffer() As Char, bufferoffset As Integer, length As Integer) As Long Implements IDataRecord.GetChars
        Throw New NotImplementedException()
    End Function

    Public Function GetGuid(i As Integer) As Guid Implements IDataRecord.GetGuid
        Dim v As Object = GetValue(i)
        Return If(v Is Nothing, New Guid(), CType(v, Guid))
    End Function

    Public Function GetInt16(i As Integer) As Short Implements IDataRecord.GetInt16
        Return CShort(GetValue(i))
    End Function

    Public Function GetInt32(i As Integer) As Integer Implements IDataRecord.GetInt32
        Return CInt(GetValue(i))
    End Function

    Public Function GetInt64(i As Integer) As Long Implements IDataRecord.GetInt64
        Return CLng(GetValue(i))
    End Function

    Public Function GetFloat(i As Integer) As Single Implements IDataRecord.GetFloat
        Return CSng(GetValue(i))
    End Function

    Public Function GetDouble(i As Integer) As Double Implements IDataRecord.GetDouble
        Return CDbl(GetValue(i))
    End Function

    Public Function GetString(i As Integer) As String Implements IDataRecord.GetString
        Return CStr(GetValue(i))
    End Function

    Public Function GetDecimal(i As Integer) As Decimal Implements IDataRecord.GetDecimal
        Return CDec(GetValue(i))
    End Function

    Public Function GetDateTime(i As Integer) As Date Implements IDataRecord.GetDateTime
        Return CDate(GetValue(i))
    End Function

    Public Function GetData(i As Integer) As IDataReader Implements IDataRecord.GetData
        Throw New NotImplementedException()
    End Function

    Public Function IsDBNull(i As Integer) As Boolean Implements IDataRecord.IsDBNull
        Return GetValue(i) Is Nothing
    End Function

    Public ReadOnly Property FieldCount As Integer Implements IDataRecord.FieldCount
        Get
            Throw New NotImplementedException()
        End Get
    End Property

    Default Public ReadOnly Property Item(i As Integer) As Object Implements IDataRecord.Item
        Get
            Throw New NotImplementedException()
        End Get
    End Property

    ''' <summary>
    ''' Rows are read through this indexer, which looks the name up as a key on the current item.
    ''' </summary>
    Default Public ReadOnly Property Item(name As String) As Object Implements IDataRecord.Item
        Get
            ' In debug mode, a name that appears in no item of the list raises
            ' NotImplementedException, so a column the data never supplies shows up at once.
            If _debugmode Then
                If Not TestField.ContainsKey(name) Then
                    ' These names are let through even when absent from the data and then reach
                    ' the lookup below, which gives Nothing; Option Compare Text makes the two =
                    ' tests case-insensitive, while StartsWith and the key lookups stay
                    ' case-sensitive.
                    If name.StartsWith("Traduz") Or name.StartsWith("IdPian") Or name.StartsWith("idDimensione3") Or name = "ArticoloAutomatico" Or name = "Folder" Then
                    Else
                        Throw New NotImplementedException
                    End If

                End If
            End If

            ' This conversion relies on T being a dictionary-backed object such as ExpandoObject.
            Dim Dct As IDictionary(Of String, Object) = _iterator.Current
            ' A key missing from this item yields Nothing, not DBNull.Value: for the row {Gruppo:
            ' "A"}, Item("Gruppo") gives "A" and Item("Ordine") gives Nothing.
            If Dct.ContainsKey(name) Then
                Return Dct(name)
            Else
                Return Nothing
            End If
        End Get
    End Property
End Class
