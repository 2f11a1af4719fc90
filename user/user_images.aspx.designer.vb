Option Strict On
Option Explicit On


Partial Public Class user_user_images

    '''<summary>
    '''add_page_page 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents add_page_page As Global.System.Web.UI.WebControls.FileUpload

    '''<summary>
    '''add_page_ok 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents add_page_ok As Global.System.Web.UI.WebControls.Button

    '''<summary>
    '''add_page_ts 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents add_page_ts As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''data_page 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents data_page As Global.System.Web.UI.WebControls.Repeater

    '''<summary>
    '''image_quantity_delete 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents image_quantity_delete As Global.System.Web.UI.WebControls.Button

    '''<summary>
    '''web_page 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents web_page As Global.System.Web.UI.WebControls.Label
End Class
