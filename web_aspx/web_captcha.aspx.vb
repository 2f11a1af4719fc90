Imports System.Drawing
Imports System.Drawing.Imaging

' 验证码: draws a random four-digit number and keeps it in Session("captcha_int") for the forms that check it.
Partial Public Class web_aspx_web_captcha
    Inherits System.Web.UI.Page

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim captcha_int As String = New Random().Next(1000, 10000).ToString()
        Session("captcha_int") = captcha_int
        Using img As New Bitmap(120, 44), g As Graphics = Graphics.FromImage(img), f As New Font(FontFamily.GenericSansSerif, 24, FontStyle.Bold)
            g.Clear(Color.White)
            g.DrawString(captcha_int, f, Brushes.Black, 8, 4)
            Response.ContentType = "image/png"
            Using ms As New IO.MemoryStream()
                img.Save(ms, ImageFormat.Png)
                ms.WriteTo(Response.OutputStream)
            End Using
        End Using
        Response.End()
    End Sub
End Class
