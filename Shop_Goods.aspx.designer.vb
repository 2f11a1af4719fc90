Option Strict On
Option Explicit On


Partial Public Class Shop_Goods

    Protected WithEvents UserControlY1 As Global.System.Web.UI.WebControls.PlaceHolder

    Protected WithEvents form1 As Global.System.Web.UI.HtmlControls.HtmlForm
End Class
