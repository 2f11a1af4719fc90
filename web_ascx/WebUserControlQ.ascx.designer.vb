Partial Public Class web_ascx_WebUserControlQ
End Class
