Option Strict On
Option Explicit On


Partial Public Class parrot_admin_diyclass
End Class
