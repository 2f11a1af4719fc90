Option Strict On
Option Explicit On


Partial Public Class qiye_admin_admin_diaocha

    '''<summary>
    '''add_dc_bt 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''修改: 将字段声明移动到设计器文件。
    '''</remarks>
    Protected WithEvents add_dc_bt As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''add_dc_ok 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''修改: 将字段声明移动到设计器文件。
    '''</remarks>
    Protected WithEvents add_dc_ok As Global.System.Web.UI.WebControls.Button

    '''<summary>
    '''add_dc_ts 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''修改: 将字段声明移动到设计器文件。
    '''</remarks>
    Protected WithEvents add_dc_ts As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''data_dc 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''修改: 将字段声明移动到设计器文件。
    '''</remarks>
    Protected WithEvents data_dc As Global.System.Web.UI.WebControls.Repeater

    '''<summary>
    '''form1 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''修改: 将字段声明移动到设计器文件。
    '''</remarks>
    Protected WithEvents form1 As Global.System.Web.UI.HtmlControls.HtmlForm

    '''<summary>
    '''Profile 属性。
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
    '''ApplicationInstance 属性。
    '''</summary>
    '''<remarks>
    '''自动生成的属性。
    '''</remarks>
    Protected ReadOnly Property ApplicationInstance() As Global.System.Web.HttpApplication
        Get
            Return Me.Context.ApplicationInstance
        End Get
    End Property
End Class
