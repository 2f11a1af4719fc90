Partial Public Class qiye_parrot_admin_user_text

    '''<summary>
    '''user_uid 控件。
    '''</summary>
    '''<remarks>
    '''自动生成。
    '''要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents user_uid As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''user_mimats 控件。
    '''</summary>
    '''<remarks>
    '''自动生成。
    '''要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents user_mimats As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''user_mimada 控件。
    '''</summary>
    '''<remarks>
    '''自动生成。
    '''要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents user_mimada As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''user_name 控件。
    '''</summary>
    '''<remarks>
    '''自动生成。
    '''要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents user_name As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''user_sec 控件。
    '''</summary>
    '''<remarks>
    '''自动生成。
    '''要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents user_sec As Global.System.Web.UI.WebControls.DropDownList

    '''<summary>
    '''user_mial 控件。
    '''</summary>
    '''<remarks>
    '''自动生成。
    '''要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents user_mial As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''user_QQ 控件。
    '''</summary>
    '''<remarks>
    '''自动生成。
    '''要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents user_QQ As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''user_dh 控件。
    '''</summary>
    '''<remarks>
    '''自动生成。
    '''要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents user_dh As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''user_yz 控件。
    '''</summary>
    '''<remarks>
    '''自动生成。
    '''要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents user_yz As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''user_dz 控件。
    '''</summary>
    '''<remarks>
    '''自动生成。
    '''要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents user_dz As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''user_redB 控件。
    '''</summary>
    '''<remarks>
    '''自动生成。
    '''要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents user_redB As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''user_jifen 控件。
    '''</summary>
    '''<remarks>
    '''自动生成。
    '''要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents user_jifen As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''user_lei 控件。
    '''</summary>
    '''<remarks>
    '''自动生成。
    '''要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents user_lei As Global.System.Web.UI.WebControls.DropDownList

    '''<summary>
    '''user_admingrade 控件。
    '''</summary>
    '''<remarks>
    '''自动生成。
    '''要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents user_admingrade As Global.System.Web.UI.WebControls.CheckBoxList

    '''<summary>
    '''user_pl_admin 控件。
    '''</summary>
    '''<remarks>
    '''自动生成。
    '''要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents user_pl_admin As Global.System.Web.UI.WebControls.RadioButtonList

    '''<summary>
    '''user_recommend_uid 控件。
    '''</summary>
    '''<remarks>
    '''自动生成。
    '''要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents user_recommend_uid As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''user_sj 控件。
    '''</summary>
    '''<remarks>
    '''自动生成。
    '''要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents user_sj As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''up_user_ok 控件。
    '''</summary>
    '''<remarks>
    '''自动生成。
    '''要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents up_user_ok As Global.System.Web.UI.WebControls.Button

    '''<summary>
    '''up_user_ts 控件。
    '''</summary>
    '''<remarks>
    '''自动生成。
    '''要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents up_user_ts As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''form1 控件。
    '''</summary>
    '''<remarks>
    '''自动生成。
    '''要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents form1 As Global.System.Web.UI.HtmlControls.HtmlForm
End Class
