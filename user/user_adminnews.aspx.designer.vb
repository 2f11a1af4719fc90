Partial Public Class user_user_adminnews

    '''<summary>
    '''new_sou_lei 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents new_sou_lei As Global.System.Web.UI.WebControls.DropDownList

    '''<summary>
    '''new_sou_bt 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents new_sou_bt As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''data_new_data 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents data_new_data As Global.System.Web.UI.WebControls.Repeater

    '''<summary>
    '''new_quantity_top 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents new_quantity_top As Global.System.Web.UI.WebControls.Button

    '''<summary>
    '''new_quantity_qxtop 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents new_quantity_qxtop As Global.System.Web.UI.WebControls.Button

    '''<summary>
    '''new_quantity_verify 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents new_quantity_verify As Global.System.Web.UI.WebControls.Button

    '''<summary>
    '''new_quantity_notverify 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents new_quantity_notverify As Global.System.Web.UI.WebControls.Button

    '''<summary>
    '''new_quantity_delete 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents new_quantity_delete As Global.System.Web.UI.WebControls.Button

    '''<summary>
    '''web_page 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''若要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Protected WithEvents web_page As Global.System.Web.UI.WebControls.Label
End Class
