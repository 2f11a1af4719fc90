Partial Public Class qiye_admin_admin_update_cp

    '''<summary>
    '''up_cp_lei 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents up_cp_lei As Global.System.Web.UI.WebControls.DropDownList

    '''<summary>
    '''up_cp_zlei 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents up_cp_zlei As Global.System.Web.UI.WebControls.DropDownList

    '''<summary>
    '''up_cp_pp_lei 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents up_cp_pp_lei As Global.System.Web.UI.WebControls.DropDownList

    '''<summary>
    '''up_cp_pp_zlei 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents up_cp_pp_zlei As Global.System.Web.UI.WebControls.DropDownList

    '''<summary>
    '''up_cp_zt 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents up_cp_zt As Global.System.Web.UI.WebControls.CheckBox

    '''<summary>
    '''up_cp_newzt 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents up_cp_newzt As Global.System.Web.UI.WebControls.CheckBox

    '''<summary>
    '''up_cp_goodzt 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents up_cp_goodzt As Global.System.Web.UI.WebControls.CheckBox

    '''<summary>
    '''up_cp_hotzt 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents up_cp_hotzt As Global.System.Web.UI.WebControls.CheckBox

    '''<summary>
    '''up_cp_vipdz 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents up_cp_vipdz As Global.System.Web.UI.WebControls.CheckBox

    '''<summary>
    '''up_cp_name 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents up_cp_name As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''up_cp_jg 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents up_cp_jg As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''up_cp_img 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents up_cp_img As Global.System.Web.UI.WebControls.Image

    '''<summary>
    '''up_cp_tj 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents up_cp_tj As Global.System.Web.UI.WebControls.CheckBox

    '''<summary>
    '''up_cp_tjjg 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents up_cp_tjjg As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''up_cp_ss 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents up_cp_ss As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''up_cp_cs 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents up_cp_cs As Global.System.Web.UI.WebControls.DropDownList

    '''<summary>
    '''up_cp_yf 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents up_cp_yf As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''up_cp_image 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents up_cp_image As Global.System.Web.UI.WebControls.FileUpload

    '''<summary>
    '''up_cp_image_url 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents up_cp_image_url As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''up_cp_bz 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents up_cp_bz As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''up_cp_keywords 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents up_cp_keywords As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''up_cp_description 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents up_cp_description As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''up_cp_nr 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents up_cp_nr As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''loadwebfile 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents loadwebfile As Global.System.Web.UI.WebControls.CheckBox

    '''<summary>
    '''up_cp_ok 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents up_cp_ok As Global.System.Web.UI.WebControls.Button

    '''<summary>
    '''up_cp_ts 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents up_cp_ts As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''form1 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents form1 As Global.System.Web.UI.HtmlControls.HtmlForm

    '''<summary>
    '''获取此页的 Profile 属性。
    '''</summary>
    '''<remarks>
    '''自动生成的属性。
    '''</remarks>
    Protected ReadOnly Property Profile() As Global.System.Web.Profile.DefaultProfile
        Get
            Return CType(Me.Context.Profile, Global.System.Web.Profile.DefaultProfile)
        End Get
    End Property

    '''<summary>
    '''获取此页的 ApplicationInstance 属性。
    '''</summary>
    '''<remarks>
    '''自动生成的属性。
    '''</remarks>
    Protected ReadOnly Property ApplicationInstance() As Global.System.Web.HttpApplication
        Get
            Return CType(Me.Context.ApplicationInstance, Global.System.Web.HttpApplication)
        End Get
    End Property
End Class
