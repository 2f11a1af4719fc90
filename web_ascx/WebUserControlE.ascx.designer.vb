Partial Public Class web_ascx_WebUserControlE
End Class
