' Stand-ins for the COM objects msxml2.xmlhttp and adodb.stream, which news gathering makes with CreateObject.
' Mono has no COM: its CreateObject makes the class of the program whose ProgId attribute fits. Only the members
' that the gathering pages call: XmlHttp does a real HTTP request (open, send, responsebody); AdodbStream turns
' those bytes into text with the charset asked for (type, mode, open, write, position, charset, readtext, close).
Imports System.IO
Imports System.Net
Imports System.Runtime.InteropServices

<ProgId("msxml2.xmlhttp")>
Public Class XmlHttp
    Private method As String, url As String
    Public responsebody As Byte()

    Public Sub open(ByVal method As String, ByVal url As String, ByVal async As Boolean)
        Me.method = method.ToUpperInvariant()
        Me.url = url
    End Sub

    Public Sub send()
        Dim request = WebRequest.Create(url)
        request.Method = method
        Dim response As WebResponse
        Try
            response = request.GetResponse()
        Catch ex As WebException When ex.Response IsNot Nothing
            response = ex.Response ' an error status still brings its page, as with msxml
        End Try
        Using body As New MemoryStream()
            response.GetResponseStream().CopyTo(body)
            response.Close()
            responsebody = body.ToArray()
        End Using
    End Sub
End Class

<ProgId("adodb.stream")>
Public Class AdodbStream
    Private data As MemoryStream
    Public type As Integer, mode As Integer, charset As String

    Public Sub open()
        data = New MemoryStream()
    End Sub

    Public Sub write(ByVal bytes As Byte())
        data.Write(bytes, 0, bytes.Length)
    End Sub

    Public Property position As Long
        Get
            Return data.Position
        End Get
        Set(ByVal value As Long)
            data.Position = value
        End Set
    End Property

    Public Function readtext() As String
        Return New StreamReader(data, System.Text.Encoding.GetEncoding(charset)).ReadToEnd()
    End Function

    Public Sub close()
        data = Nothing
    End Sub
End Class
