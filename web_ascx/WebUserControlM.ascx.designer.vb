Option Strict On
Option Explicit On

Partial Public Class web_ascx_WebUserControlM

    '''<summary>
    '''shop_trolley_dd_bh 控件。
    '''</summary>
    '''<remarks>
    '''自动生成。
    '''修改该文件将无效。
    '''</remarks>
    Protected WithEvents shop_trolley_dd_bh As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''trolley_delete_all 控件。
    '''</summary>
    '''<remarks>
    '''自动生成。
    '''修改该文件将无效。
    '''</remarks>
    Protected WithEvents trolley_delete_all As Global.System.Web.UI.WebControls.LinkButton

    '''<summary>
    '''dd_xm 控件。
    '''</summary>
    '''<remarks>
    '''自动生成。
    '''修改该文件将无效。
    '''</remarks>
    Protected WithEvents dd_xm As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''dd_sgname 控件。
    '''</summary>
    '''<remarks>
    '''自动生成。
    '''修改该文件将无效。
    '''</remarks>
    Protected WithEvents dd_sgname As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''dd_dh 控件。
    '''</summary>
    '''<remarks>
    '''自动生成。
    '''修改该文件将无效。
    '''</remarks>
    Protected WithEvents dd_dh As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''dd_qq 控件。
    '''</summary>
    '''<remarks>
    '''自动生成。
    '''修改该文件将无效。
    '''</remarks>
    Protected WithEvents dd_qq As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''dd_yp 控件。
    '''</summary>
    '''<remarks>
    '''自动生成。
    '''修改该文件将无效。
    '''</remarks>
    Protected WithEvents dd_yp As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''dd_email 控件。
    '''</summary>
    '''<remarks>
    '''自动生成。
    '''修改该文件将无效。
    '''</remarks>
    Protected WithEvents dd_email As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''dd_dz 控件。
    '''</summary>
    '''<remarks>
    '''自动生成。
    '''修改该文件将无效。
    '''</remarks>
    Protected WithEvents dd_dz As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''dd_nr 控件。
    '''</summary>
    '''<remarks>
    '''自动生成。
    '''修改该文件将无效。
    '''</remarks>
    Protected WithEvents dd_nr As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''trolley_ok 控件。
    '''</summary>
    '''<remarks>
    '''自动生成。
    '''修改该文件将无效。
    '''</remarks>
    Protected WithEvents trolley_ok As Global.System.Web.UI.WebControls.ImageButton
End Class
