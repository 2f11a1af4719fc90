Option Strict On
Option Explicit On


Partial Public Class qiye_admin_admin_gg

    '''<summary>
    '''add_gg_fs 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents add_gg_fs As Global.System.Web.UI.WebControls.DropDownList

    '''<summary>
    '''add_gg_wz 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents add_gg_wz As Global.System.Web.UI.WebControls.DropDownList

    '''<summary>
    '''add_gg_page 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents add_gg_page As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''add_gg_px 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents add_gg_px As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''add_gg_url 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents add_gg_url As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''add_gg_sm 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents add_gg_sm As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''add_gg_html 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents add_gg_html As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''add_gg_ok 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents add_gg_ok As Global.System.Web.UI.WebControls.Button

    '''<summary>
    '''up_gg_ok 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents up_gg_ok As Global.System.Web.UI.WebControls.Button

    '''<summary>
    '''add_gg_ts 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents add_gg_ts As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''data_gg 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents data_gg As Global.System.Web.UI.WebControls.Repeater

    '''<summary>
    '''gg_quantity_notverify 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents gg_quantity_notverify As Global.System.Web.UI.WebControls.Button

    '''<summary>
    '''gg_quantity_verify 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents gg_quantity_verify As Global.System.Web.UI.WebControls.Button

    '''<summary>
    '''gg_quantity_delete 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents gg_quantity_delete As Global.System.Web.UI.WebControls.Button

    '''<summary>
    '''form1 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents form1 As Global.System.Web.UI.HtmlControls.HtmlForm
End Class
