Partial Public Class parrot_admin_cp_pl

    '''<summary>
    '''admin_cp_pl control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents admin_cp_pl As Global.System.Web.UI.WebControls.Repeater

    '''<summary>
    '''cppl_quantity_verify control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents cppl_quantity_verify As Global.System.Web.UI.WebControls.Button

    '''<summary>
    '''cppl_quantity_notverify control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents cppl_quantity_notverify As Global.System.Web.UI.WebControls.Button

    '''<summary>
    '''cppl_quantity_delete control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents cppl_quantity_delete As Global.System.Web.UI.WebControls.Button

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
