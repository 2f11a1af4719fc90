Option Strict On
Option Explicit On

Partial Public Class qiye_admin_admin_cp_lei
    
    '''<summary>
    '''add_cp_flei_id control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents add_cp_flei_id As Global.System.Web.UI.WebControls.TextBox
    
    '''<summary>
    '''add_cp_flei_bt control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents add_cp_flei_bt As Global.System.Web.UI.WebControls.TextBox
    
    '''<summary>
    '''add_cp_zlei_bt control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents add_cp_zlei_bt As Global.System.Web.UI.WebControls.TextBox
    
    '''<summary>
    '''add_cp_lei_jsnumber control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents add_cp_lei_jsnumber As Global.System.Web.UI.WebControls.TextBox
    
    '''<summary>
    '''add_cp_zlei_px control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents add_cp_zlei_px As Global.System.Web.UI.WebControls.TextBox
    
    '''<summary>
    '''add_cp_zlei_ok control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents add_cp_zlei_ok As Global.System.Web.UI.WebControls.Button
    
    '''<summary>
    '''add_cp_zlei_ts control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents add_cp_zlei_ts As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''up_cp_flei control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents up_cp_flei As Global.System.Web.UI.WebControls.DropDownList
    
    '''<summary>
    '''up_cp_zlei_bt control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents up_cp_zlei_bt As Global.System.Web.UI.WebControls.TextBox
    
    '''<summary>
    '''up_cp_zlei_px control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents up_cp_zlei_px As Global.System.Web.UI.WebControls.TextBox
    
    '''<summary>
    '''up_cp_lei_jsnumber control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents up_cp_lei_jsnumber As Global.System.Web.UI.WebControls.TextBox
    
    '''<summary>
    '''up_cp_zlei_ok control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents up_cp_zlei_ok As Global.System.Web.UI.WebControls.Button
    
    '''<summary>
    '''up_cp_zlei_ts control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents up_cp_zlei_ts As Global.System.Web.UI.WebControls.Label
    
    '''<summary>
    '''form1 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents form1 As Global.System.Web.UI.HtmlControls.HtmlForm
End Class
