Option Strict On
Option Explicit On


Partial Public Class parrot_admin_new_pl

    '''<summary>
    '''admin_new_pl 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents admin_new_pl As Global.System.Web.UI.WebControls.Repeater

    '''<summary>
    '''newpl_quantity_verify 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents newpl_quantity_verify As Global.System.Web.UI.WebControls.Button

    '''<summary>
    '''newpl_quantity_notverify 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents newpl_quantity_notverify As Global.System.Web.UI.WebControls.Button

    '''<summary>
    '''newpl_quantity_delete 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents newpl_quantity_delete As Global.System.Web.UI.WebControls.Button

    '''<summary>
    '''web_page 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents web_page As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''form1 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents form1 As Global.System.Web.UI.HtmlControls.HtmlForm
End Class
