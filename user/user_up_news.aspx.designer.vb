Option Strict On
Option Explicit On

Partial Public Class user_user_up_news

    '''<summary>
    '''up_new_lei 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents up_new_lei As Global.System.Web.UI.WebControls.DropDownList

    '''<summary>
    '''up_new_tw 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents up_new_tw As Global.System.Web.UI.WebControls.CheckBox

    '''<summary>
    '''up_new_image2 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents up_new_image2 As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''up_new_image 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents up_new_image As Global.System.Web.UI.WebControls.FileUpload

    '''<summary>
    '''update_new_bt 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents update_new_bt As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''up_new_js 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents up_new_js As Global.System.Web.UI.WebControls.CheckBox

    '''<summary>
    '''up_new_jspage 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents up_new_jspage As Global.System.Web.UI.WebControls.CheckBox

    '''<summary>
    '''up_new_pl 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents up_new_pl As Global.System.Web.UI.WebControls.CheckBox

    '''<summary>
    '''up_new_keywords 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents up_new_keywords As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''up_new_description 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents up_new_description As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''update_new_nr 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents update_new_nr As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''up_new_DownLoad 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents up_new_DownLoad As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''up_new_DownLoad_jifen 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents up_new_DownLoad_jifen As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''up_new_DownLoad_lei 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents up_new_DownLoad_lei As Global.System.Web.UI.WebControls.DropDownList

    '''<summary>
    '''update_new_ok 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents update_new_ok As Global.System.Web.UI.WebControls.Button

    '''<summary>
    '''update_new_ts 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents update_new_ts As Global.System.Web.UI.WebControls.Label
End Class
