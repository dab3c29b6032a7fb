' Describes one group: Key returns Gruppo, whose property name KeyMember holds, plus image,
' translation and type ids, a sort order and a list pairing an integer with each software item.
Imports BellaTroShared
Imports System.ComponentModel

Public Class ClsGruppo
    Public Const KeyMember As String = "Gruppo"
    Enum EnumTipoGruppo
        Software_Da_Aggiornare
        Raggruppamenti
        Ricerca_Software
    End Enum
    Public ReadOnly Property Key As String
        Get
            Return Gruppo
        End Get
    End Property

    Public Property Gruppo As String

    Public Property IdImmagine As String
    Public Property IdTraduzione As String
    Public Property IdTipoGruppo As String
    Public Property Ordine As Integer
    Public Property Software As New List(Of Tuple(Of Integer, ClsAppSoftware))


End Class
