Option Strict On
Option Explicit On


Partial Public Class qiye_admin_admin_add_cp_lei

    '''<summary>
    '''add_cp_lei_bt 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents add_cp_lei_bt As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''add_cp_lei_photo 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents add_cp_lei_photo As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''add_cp_lei_guanggao 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents add_cp_lei_guanggao As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''add_cp_lei_gg_img_showmap 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents add_cp_lei_gg_img_showmap As Global.System.Web.UI.WebControls.RadioButtonList

    '''<summary>
    '''add_cp_lei_guanggao_text 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents add_cp_lei_guanggao_text As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''add_cp_lei_px 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents add_cp_lei_px As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''add_cp_lei_jsnumber 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents add_cp_lei_jsnumber As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''add_cp_lei_category 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents add_cp_lei_category As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''add_cp_lei_ok 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents add_cp_lei_ok As Global.System.Web.UI.WebControls.Button

    '''<summary>
    '''up_cp_lei_ok 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents up_cp_lei_ok As Global.System.Web.UI.WebControls.Button

    '''<summary>
    '''add_cp_lei_ts 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents add_cp_lei_ts As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''cp_lei_quantity_show_true 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents cp_lei_quantity_show_true As Global.System.Web.UI.WebControls.Button

    '''<summary>
    '''cp_lei_quantity_show_false 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents cp_lei_quantity_show_false As Global.System.Web.UI.WebControls.Button

    '''<summary>
    '''form1 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents form1 As Global.System.Web.UI.HtmlControls.HtmlForm

    '''<summary>
    '''Profile *不要这样直接访问此属性。
    '''尝试简化语言的 My.Profile 帮助程序类可以访问此属性。
    '''</summary>
    Protected ReadOnly Property Profile() As Global.System.Web.Profile.DefaultProfile
        Get
            Return CType(Me.Context.Profile, Global.System.Web.Profile.DefaultProfile)
        End Get
    End Property

    '''<summary>
    '''ApplicationInstance *不要这样直接访问此属性。
    '''尝试简化语言的 My.Application 帮助程序类可以访问此属性。
    '''</summary>
    Protected ReadOnly Property ApplicationInstance() As Global.System.Web.HttpApplication
        Get
            Return CType(Me.Context.ApplicationInstance, Global.System.Web.HttpApplication)
        End Get
    End Property
End Class
