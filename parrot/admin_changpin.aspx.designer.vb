Partial Public Class qiye_admin_admin_changpin

    '''<summary>
    '''cp_sou_bt control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents cp_sou_bt As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''cp_sou_lei control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents cp_sou_lei As Global.System.Web.UI.WebControls.DropDownList

    '''<summary>
    '''cp_sou_zlei control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents cp_sou_zlei As Global.System.Web.UI.WebControls.DropDownList

    '''<summary>
    '''data_cp control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents data_cp As Global.System.Web.UI.WebControls.Repeater

    '''<summary>
    '''cp_quantity_lei control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents cp_quantity_lei As Global.System.Web.UI.WebControls.DropDownList

    '''<summary>
    '''cp_quantity_zlei control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents cp_quantity_zlei As Global.System.Web.UI.WebControls.DropDownList

    '''<summary>
    '''cp_quantity_lei_UpdatePanel control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents cp_quantity_lei_UpdatePanel As Global.System.Web.UI.UpdatePanel

    '''<summary>
    '''cp_quantity_uplei control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents cp_quantity_uplei As Global.System.Web.UI.WebControls.Button

    '''<summary>
    '''cp_pp_quantity_lei control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents cp_pp_quantity_lei As Global.System.Web.UI.WebControls.DropDownList

    '''<summary>
    '''cp_pp_quantity_zlei control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents cp_pp_quantity_zlei As Global.System.Web.UI.WebControls.DropDownList

    '''<summary>
    '''cp_pp_quantity_lei_UpdatePanel control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents cp_pp_quantity_lei_UpdatePanel As Global.System.Web.UI.UpdatePanel

    '''<summary>
    '''cp_pp_quantity_uplei control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents cp_pp_quantity_uplei As Global.System.Web.UI.WebControls.Button

    '''<summary>
    '''cp_quantity_upverify control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents cp_quantity_upverify As Global.System.Web.UI.WebControls.Button

    '''<summary>
    '''cp_quantity_downverify control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents cp_quantity_downverify As Global.System.Web.UI.WebControls.Button

    '''<summary>
    '''cp_quantity_vipdzTrue control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents cp_quantity_vipdzTrue As Global.System.Web.UI.WebControls.Button

    '''<summary>
    '''cp_quantity_vipdzFalse control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents cp_quantity_vipdzFalse As Global.System.Web.UI.WebControls.Button

    '''<summary>
    '''cp_quantity_Print control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents cp_quantity_Print As Global.System.Web.UI.WebControls.Button

    '''<summary>
    '''cp_quantity_delete control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents cp_quantity_delete As Global.System.Web.UI.WebControls.Button

    '''<summary>
    '''web_page control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents web_page As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''form1 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents form1 As Global.System.Web.UI.HtmlControls.HtmlForm
End Class
