Partial Public Class b2b_parrot_admin_update_nav

    '''<summary>
    '''n_bt control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents n_bt As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''n_url control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents n_url As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''n_fid_string control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents n_fid_string As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''n_fid control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents n_fid As Global.System.Web.UI.WebControls.DropDownList

    '''<summary>
    '''n_px control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents n_px As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''n_open control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents n_open As Global.System.Web.UI.WebControls.DropDownList

    '''<summary>
    '''n_sm control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents n_sm As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''up_new_zlei_ok control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents up_new_zlei_ok As Global.System.Web.UI.WebControls.Button

    '''<summary>
    '''up_nav_ts control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents up_nav_ts As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''form1 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents form1 As Global.System.Web.UI.HtmlControls.HtmlForm
End Class
