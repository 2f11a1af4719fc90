Option Strict On
Option Explicit On

Partial Public Class parrot_admin_news_gather_update

    '''<summary>
    '''up_gather_name 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents up_gather_name As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''up_gather_category 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents up_gather_category As Global.System.Web.UI.WebControls.DropDownList

    '''<summary>
    '''up_gather_writer 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents up_gather_writer As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''up_gather_count 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents up_gather_count As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''up_gather_newsshenghe 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents up_gather_newsshenghe As Global.System.Web.UI.WebControls.DropDownList

    '''<summary>
    '''up_gather_newspl 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents up_gather_newspl As Global.System.Web.UI.WebControls.DropDownList

    '''<summary>
    '''up_gather_listurl 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents up_gather_listurl As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''up_gather_utf 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents up_gather_utf As Global.System.Web.UI.WebControls.DropDownList

    '''<summary>
    '''up_gather_textcom 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents up_gather_textcom As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''up_gather_texturl 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents up_gather_texturl As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''up_gather_liststart 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents up_gather_liststart As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''up_gather_listend 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents up_gather_listend As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''up_gather_titlestart 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents up_gather_titlestart As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''up_gather_titleend 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents up_gather_titleend As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''up_gather_textstart 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents up_gather_textstart As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''up_gather_textend 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents up_gather_textend As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''up_gather_replacestring 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents up_gather_replacestring As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''up_gather_replacesdiytring 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents up_gather_replacesdiytring As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''up_gather_replacehtml 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents up_gather_replacehtml As Global.System.Web.UI.WebControls.CheckBoxList

    '''<summary>
    '''up_gather_tobe 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents up_gather_tobe As Global.System.Web.UI.WebControls.Button

    '''<summary>
    '''gather_ok 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents gather_ok As Global.System.Web.UI.WebControls.Button

    '''<summary>
    '''up_gather_ts 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents up_gather_ts As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''gather_text_text 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents gather_text_text As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''form1 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents form1 As Global.System.Web.UI.HtmlControls.HtmlForm
End Class
