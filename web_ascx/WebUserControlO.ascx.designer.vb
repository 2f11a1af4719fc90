Partial Public Class web_ascx_WebUserControlO
End Class
