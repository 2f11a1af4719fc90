Option Strict On
Option Explicit On

Partial Public Class qiye_admin_admin_add_lei

    '''<summary>
    '''add_new_lei_bt 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents add_new_lei_bt As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''add_new_lei_jsnumber 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents add_new_lei_jsnumber As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''add_new_lei_photo 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents add_new_lei_photo As Global.System.Web.UI.WebControls.CheckBox

    '''<summary>
    '''add_new_lei_keywords 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents add_new_lei_keywords As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''add_new_lei_description 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents add_new_lei_description As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''add_new_userlei_tougao 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents add_new_userlei_tougao As Global.System.Web.UI.WebControls.DropDownList

    '''<summary>
    '''add_new_user_look 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents add_new_user_look As Global.System.Web.UI.WebControls.DropDownList

    '''<summary>
    '''add_new_lei_tougao_sh 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents add_new_lei_tougao_sh As Global.System.Web.UI.WebControls.RadioButtonList

    '''<summary>
    '''add_new_lei_wz 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents add_new_lei_wz As Global.System.Web.UI.WebControls.DropDownList

    '''<summary>
    '''add_new_lei_px 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents add_new_lei_px As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''add_new_lei_ok 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents add_new_lei_ok As Global.System.Web.UI.WebControls.Button

    '''<summary>
    '''up_new_lei_ok 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents up_new_lei_ok As Global.System.Web.UI.WebControls.Button

    '''<summary>
    '''add_new_lei_ts 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents add_new_lei_ts As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''new_lei_tables 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents new_lei_tables As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''form1 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents form1 As Global.System.Web.UI.HtmlControls.HtmlForm
End Class
