Option Strict On
Option Explicit On


Partial Public Class qiye_admin_admin_cp_pp_lei

    '''<summary>
    '''add_cp_pp_flei_id 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从 designer 文件移到后置代码文件。
    '''</remarks>
    Protected WithEvents add_cp_pp_flei_id As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''add_cp_pp_flei_bt 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从 designer 文件移到后置代码文件。
    '''</remarks>
    Protected WithEvents add_cp_pp_flei_bt As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''add_cp_pp_zlei_bt 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从 designer 文件移到后置代码文件。
    '''</remarks>
    Protected WithEvents add_cp_pp_zlei_bt As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''add_cp_pp_zlei_px 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从 designer 文件移到后置代码文件。
    '''</remarks>
    Protected WithEvents add_cp_pp_zlei_px As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''add_cp_pp_zlei_ok 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从 designer 文件移到后置代码文件。
    '''</remarks>
    Protected WithEvents add_cp_pp_zlei_ok As Global.System.Web.UI.WebControls.Button

    '''<summary>
    '''add_cp_pp_zlei_ts 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从 designer 文件移到后置代码文件。
    '''</remarks>
    Protected WithEvents add_cp_pp_zlei_ts As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''up_cp_pp_flei 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从 designer 文件移到后置代码文件。
    '''</remarks>
    Protected WithEvents up_cp_pp_flei As Global.System.Web.UI.WebControls.DropDownList

    '''<summary>
    '''up_cp_pp_zlei_bt 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从 designer 文件移到后置代码文件。
    '''</remarks>
    Protected WithEvents up_cp_pp_zlei_bt As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''up_cp_pp_zlei_px 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从 designer 文件移到后置代码文件。
    '''</remarks>
    Protected WithEvents up_cp_pp_zlei_px As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''up_cp_pp_zlei_ok 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从 designer 文件移到后置代码文件。
    '''</remarks>
    Protected WithEvents up_cp_pp_zlei_ok As Global.System.Web.UI.WebControls.Button

    '''<summary>
    '''up_cp_pp_zlei_ts 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从 designer 文件移到后置代码文件。
    '''</remarks>
    Protected WithEvents up_cp_pp_zlei_ts As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''form1 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从 designer 文件移到后置代码文件。
    '''</remarks>
    Protected WithEvents form1 As Global.System.Web.UI.HtmlControls.HtmlForm
End Class
