' Describes one image by id, with its path in Immagine and loaded data in Content; Percorso
' returns that path, and the shared helpers classify a path by how it ends.
Imports BellaTroShared

Public Class ClsImmagine
    Enum EnumImageType
        svg
        png
        bmp
        jpg
    End Enum
    Public ReadOnly Property key As String
        Get
            Return IdImmagine
        End Get
    End Property
    Public Property IdImmagine As String

    Public Property Immagine As String
    Public Property Content As Object

    Public Function Percorso() As String
        Return Immagine
    End Function

    Public Shared Function IsSvgImage(ByVal Path As String) As Boolean
        ' This is a case-insensitive suffix test with no dot required, so "logo.Svg" and "logosvg"
        ' both match, and IsIcon works the same way.
        If Path.ToUpper.EndsWith("SVG") Then
            Return True
        Else
            Return False
        End If
    End Function
    Public Shared Function IsIcon(ByVal Path As String) As Boolean
        If Path.ToUpper.EndsWith("ICO") Then
            Return True
        Else
            Return False
        End If
    End Function
End Class
