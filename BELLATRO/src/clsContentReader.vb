' Loads bitmaps, icons and SVG images by path, first from the zip archives in ZipArchive, searched
' in list order with the first match winning, then from disk when no archive holds the entry.
' DeleteRoot strips ContentHome and GetZipStream upper-cases and turns backslashes into forward
' slashes to form entry names, while the disk fallback uses the path as given. Close releases and
' forgets every archive.
Option Compare Text

Imports System.IO
Imports ICSharpCode.SharpZipLib.Zip
Imports DevExpress.Utils.Svg

Public Class clsContentReader
    Public Property ZipArchive As New List(Of ZipFile)
    Public Property ContentHome As String = ""

    Public Sub Close()
        ZipArchive.ForEach(Sub(Zipf) Zipf.Close())
        ZipArchive.Clear()
    End Sub

    Public Function GetZipStream(filename As String) As MemoryStream
        Dim my_entry As ZipEntry = New ZipEntry(filename)
        Dim InternalFile As String = filename.ToUpper.Replace("\", "/")

        Dim ms As MemoryStream = Nothing

        For Each zf In ZipArchive
            my_entry = zf.GetEntry(InternalFile)
            If (my_entry Is Nothing) Then
            Else
                Dim s As Stream = zf.GetInputStream(my_entry)
                If s IsNot Nothing Then
                    ms = New MemoryStream
                    ' The copy leaves the stream positioned at its end, so readers must seek back
                    ' to zero, as GetImage and GetSvgImage do; GetIcon uses ToArray, which ignores
                    ' the position.
                    s.CopyTo(ms)
                    Exit For
                End If
            End If
        Next
        ' Nothing here means no archive had the entry, which sends callers to the disk fallback.
        Return ms
    End Function
    Public Function GetImage(filename As String) As Bitmap

        Dim ms As MemoryStream = GetZipStream(DeleteRoot(filename))
        Dim NewPicture As Bitmap
        If ms Is Nothing Then
            If File.Exists(filename) Then
                NewPicture = Bitmap.FromFile(filename)
                ' Both paths turn pure white pixels transparent.
                NewPicture.MakeTransparent(Color.White)
                Return NewPicture
            Else
                Return Nothing
            End If
        Else
            ms.Seek(0, SeekOrigin.Begin)
            NewPicture = New Bitmap(ms)
            NewPicture.MakeTransparent(Color.White)
            Return NewPicture
        End If

    End Function
    Public Function GetIcon(filename As String) As Icon
        Dim ms As MemoryStream = GetZipStream(DeleteRoot(filename))
        Dim NewPicture As Icon
        If ms Is Nothing Then
            If File.Exists(filename) Then
                NewPicture = New Icon(filename)
                Return NewPicture
            Else
                Return Nothing
            End If
        Else
            Dim bytes As Byte() = ms.ToArray()
            NewPicture = New Icon(New MemoryStream(bytes))
            Return NewPicture
        End If

    End Function
    Public Function DeleteRoot(filename As String) As String
        If ContentHome <> "" Then
            ' Removes every occurrence of ContentHome, not just a prefix, and upper-cases the
            ' result: with ContentHome C:\App\, c:\app\img\a.png becomes IMG\A.PNG.
            Return filename.ToUpper.Replace(ContentHome.ToUpper, "")
        Else
            Return filename
        End If
    End Function
    Public Function GetSvgImage(filename As String) As SvgImage
        Dim ms As MemoryStream = GetZipStream(DeleteRoot(filename))
        If ms Is Nothing Then
            If File.Exists(filename) Then
                Return DevExpress.Utils.Svg.SvgImage.FromFile(filename)
            Else
                Return Nothing
            End If
        Else
            ms.Seek(0, SeekOrigin.Begin)
            Return SvgImage.FromStream(ms)
        End If
    End Function

End Class
