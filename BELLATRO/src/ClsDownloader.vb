' Extends WebClient so HTTP requests accept and unpack gzip or deflate bodies, and adds a
' HEAD-based probe for a remote file's size.
Imports System.Net

Public Class ClsDownloader
    Inherits WebClient
    Protected Overrides Function GetWebRequest(ByVal address As Uri) As WebRequest
        Dim w = MyBase.GetWebRequest(address)
        If TypeOf w Is HttpWebRequest Then
            DirectCast(w, HttpWebRequest).AutomaticDecompression = DecompressionMethods.GZip Or DecompressionMethods.Deflate
        End If
        Return w
    End Function

    Public Function GetFileSize(ByVal address As Uri) As Long
        ' Returns 0 when the Lettura_Dimensione flag is off, the request fails, or Content-Length
        ' is missing or not a number, since TryParse leaves sz at 0.
        If Lettura_Dimensione Then
            Dim sz As Long = 0
            Try
                Dim req = MyBase.GetWebRequest(address)
                req.Method = "HEAD"
                Using resp = req.GetResponse()
                    Dim ds As String = resp.Headers.Get("Content-Length")
                    Long.TryParse(ds, sz)
                End Using
            Catch ex As Exception
                ' eat exception
            End Try

            Return sz
        Else
            Return 0
        End If
    End Function
End Class
