Partial Public Class qiye_admin_admin_add_cp_pp_lei

    '''<summary>
    '''add_cp_pp_lei_bt 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents add_cp_pp_lei_bt As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''add_cp_pp_lei_photo 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents add_cp_pp_lei_photo As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''add_cp_pp_lei_px 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents add_cp_pp_lei_px As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''add_cp_pp_lei_ok 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents add_cp_pp_lei_ok As Global.System.Web.UI.WebControls.Button

    '''<summary>
    '''up_cp_pp_lei_ok 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents up_cp_pp_lei_ok As Global.System.Web.UI.WebControls.Button

    '''<summary>
    '''add_cp_pp_lei_ts 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents add_cp_pp_lei_ts As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''form1 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents form1 As Global.System.Web.UI.HtmlControls.HtmlForm
End Class
