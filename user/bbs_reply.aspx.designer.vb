Option Strict On
Option Explicit On


Partial Public Class user_user_bbs_reply

    '''<summary>
    '''bbs_Repeater 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段定义。
    '''修改它以将字段声明移动到设计器文件。
    '''</remarks>
    Protected WithEvents bbs_Repeater As Global.System.Web.UI.WebControls.Repeater

    '''<summary>
    '''new_quantity_delete 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段定义。
    '''修改它以将字段声明移动到设计器文件。
    '''</remarks>
    Protected WithEvents new_quantity_delete As Global.System.Web.UI.WebControls.Button

    '''<summary>
    '''web_page 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段定义。
    '''修改它以将字段声明移动到设计器文件。
    '''</remarks>
    Protected WithEvents web_page As Global.System.Web.UI.WebControls.Label
End Class
