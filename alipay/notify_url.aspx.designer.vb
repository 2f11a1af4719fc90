Option Strict On
Option Explicit On


Partial Public Class notify_url
End Class
