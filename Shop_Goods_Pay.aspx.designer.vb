Option Strict On
Option Explicit On


Partial Public Class Shop_Goods_Pay

    Protected WithEvents form1 As Global.System.Web.UI.HtmlControls.HtmlForm
End Class
