Option Strict On
Option Explicit On


Partial Public Class web_ascx_WebBbsControlE

    '''<summary>
    '''web_page control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents web_page As Global.System.Web.UI.WebControls.Label
End Class
