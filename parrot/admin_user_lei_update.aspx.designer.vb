Option Strict On
Option Explicit On


Partial Public Class parrot_admin_user_lei_update

    '''<summary>
    '''up_user_lei_name 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents up_user_lei_name As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''up_user_lei_jiage 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents up_user_lei_jiage As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''up_user_lei_grade 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents up_user_lei_grade As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''up_user_lei_grade_true 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents up_user_lei_grade_true As Global.System.Web.UI.WebControls.CheckBox

    '''<summary>
    '''up_user_lei_image 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents up_user_lei_image As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''up_user_lei_ok 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents up_user_lei_ok As Global.System.Web.UI.WebControls.Button

    '''<summary>
    '''up_user_lei_ts 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents up_user_lei_ts As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''form1 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents form1 As Global.System.Web.UI.HtmlControls.HtmlForm
End Class
