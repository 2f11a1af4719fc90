Partial Public Class user_user_dindan

    '''<summary>
    '''user_dingdan 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件中。
    '''</remarks>
    Protected WithEvents user_dingdan As Global.System.Web.UI.WebControls.Repeater

    '''<summary>
    '''web_page 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件中。
    '''</remarks>
    Protected WithEvents web_page As Global.System.Web.UI.WebControls.Label
End Class
