Option Strict On
Option Explicit On


Partial Public Class Shop_Tables

    '''<summary>
    '''Navigation1 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将该字段的声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents Navigation1 As Global.System.Web.UI.WebControls.PlaceHolder

    '''<summary>
    '''Search3 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将该字段的声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents Search3 As Global.System.Web.UI.WebControls.PlaceHolder

    '''<summary>
    '''UserControlV5 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将该字段的声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents UserControlV5 As Global.System.Web.UI.WebControls.PlaceHolder

    '''<summary>
    '''form1 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将该字段的声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents form1 As Global.System.Web.UI.HtmlControls.HtmlForm
End Class
