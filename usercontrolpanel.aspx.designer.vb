Option Strict On
Option Explicit On


Partial Public Class usercontrolpanel

    Protected WithEvents form1 As Global.System.Web.UI.HtmlControls.HtmlForm
End Class
