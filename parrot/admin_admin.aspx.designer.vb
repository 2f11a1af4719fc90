Option Strict On
Option Explicit On


Partial Public Class qiye_admin_admin_admin
    
    '''<summary>
    '''up_admin_ok 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents up_admin_ok As Global.System.Web.UI.WebControls.Button
    
    '''<summary>
    '''up_admin_ts 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents up_admin_ts As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''form1 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents form1 As Global.System.Web.UI.HtmlControls.HtmlForm
End Class
