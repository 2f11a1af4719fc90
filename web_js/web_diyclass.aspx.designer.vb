Option Strict On
Option Explicit On


Partial Public Class web_js_web_diyclass
End Class
