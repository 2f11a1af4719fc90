Partial Public Class b2b_parrot_admin_peizhi_jb

    '''<summary>
    '''pz_name 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents pz_name As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''pz_by 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents pz_by As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''pz_dhtext 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents pz_dhtext As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''pz_dh 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents pz_dh As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''pz_logo 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents pz_logo As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''pz_bb 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents pz_bb As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''pz_qq 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents pz_qq As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''pz_ww 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents pz_ww As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''pz_replace 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents pz_replace As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''pz_ly_lei 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents pz_ly_lei As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''pz_mailserver 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents pz_mailserver As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''pz_mailuser 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents pz_mailuser As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''pz_mailmima 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents pz_mailmima As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''pz_qqappid 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents pz_qqappid As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''pz_qqappkey 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents pz_qqappkey As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''up_ok 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents up_ok As Global.System.Web.UI.WebControls.Button

    '''<summary>
    '''pz_ts 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents pz_ts As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''form1 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents form1 As Global.System.Web.UI.HtmlControls.HtmlForm
End Class
