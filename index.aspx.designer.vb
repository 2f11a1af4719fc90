Option Strict On
Option Explicit On


Partial Public Class index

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
    '''UserControlA5 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将该字段的声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents UserControlA5 As Global.System.Web.UI.WebControls.PlaceHolder

    '''<summary>
    '''UserControlB7 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将该字段的声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents UserControlB7 As Global.System.Web.UI.WebControls.PlaceHolder

    '''<summary>
    '''UserControlC9 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将该字段的声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents UserControlC9 As Global.System.Web.UI.WebControls.PlaceHolder

    '''<summary>
    '''UserControlD11 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将该字段的声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents UserControlD11 As Global.System.Web.UI.WebControls.PlaceHolder

    '''<summary>
    '''UserControlE13 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将该字段的声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents UserControlE13 As Global.System.Web.UI.WebControls.PlaceHolder

    '''<summary>
    '''UserControlF15 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将该字段的声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents UserControlF15 As Global.System.Web.UI.WebControls.PlaceHolder

    '''<summary>
    '''UserControlH17 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将该字段的声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents UserControlH17 As Global.System.Web.UI.WebControls.PlaceHolder

    '''<summary>
    '''UserControlI19 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将该字段的声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents UserControlI19 As Global.System.Web.UI.WebControls.PlaceHolder

    '''<summary>
    '''UserControlJ21 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将该字段的声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents UserControlJ21 As Global.System.Web.UI.WebControls.PlaceHolder

    '''<summary>
    '''UserControlK23 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将该字段的声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents UserControlK23 As Global.System.Web.UI.WebControls.PlaceHolder

    '''<summary>
    '''form1 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将该字段的声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents form1 As Global.System.Web.UI.HtmlControls.HtmlForm
End Class
