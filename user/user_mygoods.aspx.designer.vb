Partial Public Class user_user_mygoods

    '''<summary>
    '''repeater_user_goods 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents repeater_user_goods As Global.System.Web.UI.WebControls.Repeater
End Class
