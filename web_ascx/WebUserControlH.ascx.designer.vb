Option Strict On
Option Explicit On


Partial Public Class web_ascx_WebUserControlH
End Class
