Partial Public Class web_ascx_WebUserControlX
End Class
