Partial Public Class parrot_admin_goods
	
	'''<summary>
	'''g_name 控件。
	'''</summary>
	Protected WithEvents g_name As Global.System.Web.UI.WebControls.TextBox
	
	'''<summary>
	'''g_effective_time 控件。
	'''</summary>
	Protected WithEvents g_effective_time As Global.System.Web.UI.WebControls.TextBox
	
	'''<summary>
	'''g_img_url 控件。
	'''</summary>
	Protected WithEvents g_img_url As Global.System.Web.UI.WebControls.TextBox
	
	'''<summary>
	'''g_site 控件。
	'''</summary>
	Protected WithEvents g_site As Global.System.Web.UI.WebControls.DropDownList
	
	'''<summary>
	'''g_manner 控件。
	'''</summary>
	Protected WithEvents g_manner As Global.System.Web.UI.WebControls.DropDownList
	
	'''<summary>
	'''g_equation 控件。
	'''</summary>
	Protected WithEvents g_equation As Global.System.Web.UI.WebControls.DropDownList
	
	'''<summary>
	'''g_vip_uid 控件。
	'''</summary>
	Protected WithEvents g_vip_uid As Global.System.Web.UI.WebControls.DropDownList
	
	'''<summary>
	'''g_quantity 控件。
	'''</summary>
	Protected WithEvents g_quantity As Global.System.Web.UI.WebControls.TextBox
	
	'''<summary>
	'''g_use_fw 控件。
	'''</summary>
	Protected WithEvents g_use_fw As Global.System.Web.UI.WebControls.TextBox
	
	'''<summary>
	'''g_user_id 控件。
	'''</summary>
	Protected WithEvents g_user_id As Global.System.Web.UI.WebControls.CheckBox
	
	'''<summary>
	'''g_user_lei 控件。
	'''</summary>
	Protected WithEvents g_user_lei As Global.System.Web.UI.WebControls.DropDownList
	
	'''<summary>
	'''good_up 控件。
	'''</summary>
	Protected WithEvents good_up As Global.System.Web.UI.WebControls.Button
	
	'''<summary>
	'''good_ok 控件。
	'''</summary>
	Protected WithEvents good_ok As Global.System.Web.UI.WebControls.Button
	
	'''<summary>
	'''g_ts 控件。
	'''</summary>
	Protected WithEvents g_ts As Global.System.Web.UI.WebControls.Label
	
	'''<summary>
	'''select_g_site 控件。
	'''</summary>
	Protected WithEvents select_g_site As Global.System.Web.UI.WebControls.DropDownList
	
	'''<summary>
	'''select_g_manner 控件。
	'''</summary>
	Protected WithEvents select_g_manner As Global.System.Web.UI.WebControls.DropDownList
	
	'''<summary>
	'''select_g_equation 控件。
	'''</summary>
	Protected WithEvents select_g_equation As Global.System.Web.UI.WebControls.DropDownList
	
	'''<summary>
	'''select_g_effective_time 控件。
	'''</summary>
	Protected WithEvents select_g_effective_time As Global.System.Web.UI.WebControls.TextBox
	
	'''<summary>
	'''select_g_effective 控件。
	'''</summary>
	Protected WithEvents select_g_effective As Global.System.Web.UI.WebControls.DropDownList
	
	'''<summary>
	'''select_g_item 控件。
	'''</summary>
	Protected WithEvents select_g_item As Global.System.Web.UI.WebControls.DropDownList
	
	'''<summary>
	'''select_string 控件。
	'''</summary>
	Protected WithEvents select_string As Global.System.Web.UI.WebControls.TextBox
	
	'''<summary>
	'''select_button_ok 控件。
	'''</summary>
	Protected WithEvents select_button_ok As Global.System.Web.UI.WebControls.Button
	
	'''<summary>
	'''repeater_admin_goods 控件。
	'''</summary>
	Protected WithEvents repeater_admin_goods As Global.System.Web.UI.WebControls.Repeater
	
	'''<summary>
	'''goods_fafang_false 控件。
	'''</summary>
	Protected WithEvents goods_fafang_false As Global.System.Web.UI.WebControls.Button
	
	'''<summary>
	'''g_site_false 控件。
	'''</summary>
	Protected WithEvents g_site_false As Global.System.Web.UI.WebControls.Button
	
	'''<summary>
	'''g_site_true 控件。
	'''</summary>
	Protected WithEvents g_site_true As Global.System.Web.UI.WebControls.Button
	
	'''<summary>
	'''g_fuzhi 控件。
	'''</summary>
	Protected WithEvents g_fuzhi As Global.System.Web.UI.WebControls.Button
	
	'''<summary>
	'''g_delete 控件。
	'''</summary>
	Protected WithEvents g_delete As Global.System.Web.UI.WebControls.Button
	
	'''<summary>
	'''form1 控件。
	'''</summary>
	Protected WithEvents form1 As Global.System.Web.UI.HtmlControls.HtmlForm
End Class
