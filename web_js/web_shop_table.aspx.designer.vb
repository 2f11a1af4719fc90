Option Strict On
Option Explicit On


Partial Public Class web_js_web_shop_table
End Class
