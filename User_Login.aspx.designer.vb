Option Strict On
Option Explicit On


Partial Public Class User_Login

    Protected WithEvents UserLogin11 As Global.System.Web.UI.WebControls.PlaceHolder

    Protected WithEvents form1 As Global.System.Web.UI.HtmlControls.HtmlForm
End Class
