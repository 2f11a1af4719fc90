Option Strict On
Option Explicit On


Partial Public Class BBS_Text

    Protected WithEvents BbsControlC1 As Global.System.Web.UI.WebControls.PlaceHolder

    Protected WithEvents form1 As Global.System.Web.UI.HtmlControls.HtmlForm
End Class
