Option Strict On
Option Explicit On


Partial Public Class qiye_parrot_admin_user

    '''<summary>
    '''select_user_lei 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents select_user_lei As Global.System.Web.UI.WebControls.DropDownList

    '''<summary>
    '''select_user_item 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents select_user_item As Global.System.Web.UI.WebControls.DropDownList

    '''<summary>
    '''select_user_name 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents select_user_name As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''select_user_button 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents select_user_button As Global.System.Web.UI.WebControls.Button

    '''<summary>
    '''data_user 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents data_user As Global.System.Web.UI.WebControls.Repeater

    '''<summary>
    '''user_quantity_lei 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents user_quantity_lei As Global.System.Web.UI.WebControls.DropDownList

    '''<summary>
    '''user_quantity_uplei 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents user_quantity_uplei As Global.System.Web.UI.WebControls.Button

    '''<summary>
    '''user_up_jifen1 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents user_up_jifen1 As Global.System.Web.UI.WebControls.DropDownList

    '''<summary>
    '''user_up_jifen2 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents user_up_jifen2 As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''user_upjifen_ok 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents user_upjifen_ok As Global.System.Web.UI.WebControls.Button

    '''<summary>
    '''user_quantity_delete 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents user_quantity_delete As Global.System.Web.UI.WebControls.Button

    '''<summary>
    '''user_page_sing 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents user_page_sing As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''form1 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents form1 As Global.System.Web.UI.HtmlControls.HtmlForm
End Class
