Partial Public Class parrot_admin_bbs_lei

    '''<summary>
    '''bbs_lei_name 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents bbs_lei_name As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''bbs_lei_color 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents bbs_lei_color As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''bbs_lei_manage 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents bbs_lei_manage As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''bbs_lei_px 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents bbs_lei_px As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''bbs_lei_time 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents bbs_lei_time As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''bbs_lei_img 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents bbs_lei_img As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''bbs_lei_ok 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents bbs_lei_ok As Global.System.Web.UI.WebControls.Button

    '''<summary>
    '''bbs_lei_up 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents bbs_lei_up As Global.System.Web.UI.WebControls.Button

    '''<summary>
    '''bbs_lei_ts 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents bbs_lei_ts As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''bbs_lei_repeater 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents bbs_lei_repeater As Global.System.Web.UI.WebControls.Repeater

    '''<summary>
    '''form1 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents form1 As Global.System.Web.UI.HtmlControls.HtmlForm
End Class
