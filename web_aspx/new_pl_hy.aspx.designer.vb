Partial Public Class parrot_user_new_pl_hy

    '''<summary>
    '''pl_user_name 控件。
    '''</summary>
    '''<remarks>
    '''自动生成。
    '''修改它将需要将 pl_user_name 声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents pl_user_name As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''pl_hy 控件。
    '''</summary>
    '''<remarks>
    '''自动生成。
    '''修改它将需要将 pl_hy 声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents pl_hy As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''pl_hy_captcha 控件。
    '''</summary>
    '''<remarks>
    '''自动生成。
    '''修改它将需要将 pl_hy_captcha 声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents pl_hy_captcha As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''pl_hy_ok 控件。
    '''</summary>
    '''<remarks>
    '''自动生成。
    '''修改它将需要将 pl_hy_ok 声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents pl_hy_ok As Global.System.Web.UI.WebControls.Button

    '''<summary>
    '''pl_hy_ts 控件。
    '''</summary>
    '''<remarks>
    '''自动生成。
    '''修改它将需要将 pl_hy_ts 声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents pl_hy_ts As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''form1 控件。
    '''</summary>
    '''<remarks>
    '''自动生成。
    '''修改它将需要将 form1 声明从设计器文件移到代码隐藏文件。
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
            Return CType(Me.Context.Profile, Global.System.Web.Profile.DefaultProfile)
        End Get
    End Property

    '''<summary>
    '''ApplicationInstance 属性。
    '''</summary>
    '''<remarks>
    '''自动生成。
    '''</remarks>
    Protected Shadows ReadOnly Property ApplicationInstance() As Global.System.Web.HttpApplication
        Get
            Return CType(Me.Context.ApplicationInstance, Global.System.Web.HttpApplication)
        End Get
    End Property
End Class
