Option Strict On
Option Explicit On

Partial Public Class parrot_admin_peizhi_css_index1_1

    '''<summary>
    '''nav_height 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移至代码隐藏文件。
    '''</remarks>
    Protected WithEvents nav_height As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''nav_text 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移至代码隐藏文件。
    '''</remarks>
    Protected WithEvents nav_text As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''nav_texts 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移至代码隐藏文件。
    '''</remarks>
    Protected WithEvents nav_texts As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''nav_bgimages 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移至代码隐藏文件。
    '''</remarks>
    Protected WithEvents nav_bgimages As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''nav_background_color 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移至代码隐藏文件。
    '''</remarks>
    Protected WithEvents nav_background_color As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''navs_text 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移至代码隐藏文件。
    '''</remarks>
    Protected WithEvents navs_text As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''navs_background_color 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移至代码隐藏文件。
    '''</remarks>
    Protected WithEvents navs_background_color As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''navs_border_bottom_color 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移至代码隐藏文件。
    '''</remarks>
    Protected WithEvents navs_border_bottom_color As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''navs_hover_text 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移至代码隐藏文件。
    '''</remarks>
    Protected WithEvents navs_hover_text As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''navs_background_colors 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移至代码隐藏文件。
    '''</remarks>
    Protected WithEvents navs_background_colors As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''navs_border_bottom_colors 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移至代码隐藏文件。
    '''</remarks>
    Protected WithEvents navs_border_bottom_colors As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''up_nav_ok 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移至代码隐藏文件。
    '''</remarks>
    Protected WithEvents up_nav_ok As Global.System.Web.UI.WebControls.Button

    '''<summary>
    '''pz_nav_ts 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移至代码隐藏文件。
    '''</remarks>
    Protected WithEvents pz_nav_ts As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''form1 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移至代码隐藏文件。
    '''</remarks>
    Protected WithEvents form1 As Global.System.Web.UI.HtmlControls.HtmlForm
End Class
