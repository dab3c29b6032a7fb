' Holds one language entry: key, culture string and currency symbol.
Imports BellaTroShared

Public Class clsLingua

    Public Property Key As String
    Public Property CultureInfo As String
    Public Property CurrencySymbol As String
End Class
