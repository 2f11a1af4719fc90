Option Strict On
Option Explicit On

Partial Public Class qiye_admin_admin_update_new

    '''<summary>
    '''up_new_lei 控件
    '''</summary>
    '''<remarks>
    '''自动生成。
    '''修改后移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents up_new_lei As Global.System.Web.UI.WebControls.DropDownList

    '''<summary>
    '''up_new_tw 控件
    '''</summary>
    '''<remarks>
    '''自动生成。
    '''修改后移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents up_new_tw As Global.System.Web.UI.WebControls.CheckBox

    '''<summary>
    '''up_new_image2 控件
    '''</summary>
    '''<remarks>
    '''自动生成。
    '''修改后移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents up_new_image2 As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''up_new_image 控件
    '''</summary>
    '''<remarks>
    '''自动生成。
    '''修改后移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents up_new_image As Global.System.Web.UI.WebControls.FileUpload

    '''<summary>
    '''up_new_ghost 控件
    '''</summary>
    '''<remarks>
    '''自动生成。
    '''修改后移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents up_new_ghost As Global.System.Web.UI.WebControls.CheckBox

    '''<summary>
    '''new_diaocha 控件
    '''</summary>
    '''<remarks>
    '''自动生成。
    '''修改后移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents new_diaocha As Global.System.Web.UI.WebControls.DropDownList

    '''<summary>
    '''update_new_url 控件
    '''</summary>
    '''<remarks>
    '''自动生成。
    '''修改后移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents update_new_url As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''update_new_bt 控件
    '''</summary>
    '''<remarks>
    '''自动生成。
    '''修改后移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents update_new_bt As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''update_new_bt_color 控件
    '''</summary>
    '''<remarks>
    '''自动生成。
    '''修改后移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents update_new_bt_color As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''up_new_paihang 控件
    '''</summary>
    '''<remarks>
    '''自动生成。
    '''修改后移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents up_new_paihang As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''up_new_keywords 控件
    '''</summary>
    '''<remarks>
    '''自动生成。
    '''修改后移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents up_new_keywords As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''up_new_description 控件
    '''</summary>
    '''<remarks>
    '''自动生成。
    '''修改后移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents up_new_description As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''update_new_nr 控件
    '''</summary>
    '''<remarks>
    '''自动生成。
    '''修改后移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents update_new_nr As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''up_new_top 控件
    '''</summary>
    '''<remarks>
    '''自动生成。
    '''修改后移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents up_new_top As Global.System.Web.UI.WebControls.CheckBox

    '''<summary>
    '''up_new_js 控件
    '''</summary>
    '''<remarks>
    '''自动生成。
    '''修改后移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents up_new_js As Global.System.Web.UI.WebControls.CheckBox

    '''<summary>
    '''up_new_jspage 控件
    '''</summary>
    '''<remarks>
    '''自动生成。
    '''修改后移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents up_new_jspage As Global.System.Web.UI.WebControls.CheckBox

    '''<summary>
    '''up_new_pl 控件
    '''</summary>
    '''<remarks>
    '''自动生成。
    '''修改后移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents up_new_pl As Global.System.Web.UI.WebControls.CheckBox

    '''<summary>
    '''loadwebfile 控件
    '''</summary>
    '''<remarks>
    '''自动生成。
    '''修改后移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents loadwebfile As Global.System.Web.UI.WebControls.CheckBox

    '''<summary>
    '''up_new_DownLoad 控件
    '''</summary>
    '''<remarks>
    '''自动生成。
    '''修改后移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents up_new_DownLoad As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''up_new_DownLoad_jifen 控件
    '''</summary>
    '''<remarks>
    '''自动生成。
    '''修改后移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents up_new_DownLoad_jifen As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''up_new_DownLoad_lei 控件
    '''</summary>
    '''<remarks>
    '''自动生成。
    '''修改后移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents up_new_DownLoad_lei As Global.System.Web.UI.WebControls.DropDownList

    '''<summary>
    '''update_new_ok 控件
    '''</summary>
    '''<remarks>
    '''自动生成。
    '''修改后移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents update_new_ok As Global.System.Web.UI.WebControls.Button

    '''<summary>
    '''update_new_ts 控件
    '''</summary>
    '''<remarks>
    '''自动生成。
    '''修改后移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents update_new_ts As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''form1 控件
    '''</summary>
    '''<remarks>
    '''自动生成。
    '''修改后移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents form1 As Global.System.Web.UI.HtmlControls.HtmlForm

    '''<summary>
    '''Profile 属性。
    '''</summary>
    '''<remarks>
    '''自动生成。
    '''</remarks>
    Protected ReadOnly Property Profile() As Global.System.Web.Profile.DefaultProfile
        Get
            Return CType(Context.Profile, Global.System.Web.Profile.DefaultProfile)
        End Get
    End Property

    '''<summary>
    '''ApplicationInstance 属性。
    '''</summary>
    '''<remarks>
    '''自动生成。
    '''</remarks>
    Protected ReadOnly Property ApplicationInstance() As Global.System.Web.HttpApplication
        Get
            Return CType(Context.ApplicationInstance, Global.System.Web.HttpApplication)
        End Get
    End Property
End Class
