Partial Public Class parrot_admin_user_goods

    '''<summary>
    '''select_g_site 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents select_g_site As Global.System.Web.UI.WebControls.DropDownList

    '''<summary>
    '''select_g_manner 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents select_g_manner As Global.System.Web.UI.WebControls.DropDownList

    '''<summary>
    '''select_g_equation 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents select_g_equation As Global.System.Web.UI.WebControls.DropDownList

    '''<summary>
    '''select_g_effective_time 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents select_g_effective_time As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''select_g_effective 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents select_g_effective As Global.System.Web.UI.WebControls.DropDownList

    '''<summary>
    '''select_string 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents select_string As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''select_button_ok 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents select_button_ok As Global.System.Web.UI.WebControls.Button

    '''<summary>
    '''select_button_False 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents select_button_False As Global.System.Web.UI.WebControls.Button

    '''<summary>
    '''repeater_admin_goods 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents repeater_admin_goods As Global.System.Web.UI.WebControls.Repeater

    '''<summary>
    '''goods_fafang_false 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents goods_fafang_false As Global.System.Web.UI.WebControls.Button

    '''<summary>
    '''g_goods_use_True 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents g_goods_use_True As Global.System.Web.UI.WebControls.Button

    '''<summary>
    '''g_site_false 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents g_site_false As Global.System.Web.UI.WebControls.Button

    '''<summary>
    '''g_site_true 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents g_site_true As Global.System.Web.UI.WebControls.Button

    '''<summary>
    '''goods_fafang 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents goods_fafang As Global.System.Web.UI.WebControls.Button

    '''<summary>
    '''g_fuzhi 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents g_fuzhi As Global.System.Web.UI.WebControls.Button

    '''<summary>
    '''form1 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents form1 As Global.System.Web.UI.HtmlControls.HtmlForm
End Class
