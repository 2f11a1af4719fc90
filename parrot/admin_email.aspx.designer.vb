Option Strict On
Option Explicit On


Partial Public Class parrot_admin_email
End Class
