' Shows email rows from wn_email in a paged repeater and deletes the rows whose ids are ticked.
' Page_Load picks one of two queries from the "email" query-string value. It sets the page size
' from the first wn_email-independent wn_pz row and binds the current page. The delete handler
' removes each posted numeric id and then calls Page_Load again.
Imports System.Data
Partial Class parrot_admin_email
Inherits System.Web.UI.Page
    Public ubb as New functionubb()
	dim conn=ubb.system_conn()
	dim cmd=ubb.system_cmd()
	Dim email_tb as New DataTable()
    Dim pds As New PagedDataSource
    Protected WithEvents data_email_data As System.Web.UI.WebControls.Repeater
    Protected WithEvents email_quantity_delete As System.Web.UI.WebControls.Button
	Protected WithEvents web_page As System.Web.UI.WebControls.Label
    Protected WithEvents form1 As System.Web.UI.HtmlControls.HtmlForm
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
		ubb.cms_anquan
		dim sql="select email_id,email_bt,email_your_name,email_my_name,email_shijian,email_verify from wn_email where email_your_name='管理员' and email_name='False' order by email_id desc"
		' When "email" matches, this query replaces the default one and filters on email_my_name
		' with email_name 'True'.
		if Request.QueryString("email")="发件箱" then sql="select email_id,email_bt,email_your_name,email_my_name,email_shijian,email_verify from wn_email where email_my_name='管理员' and email_name='True' order by email_id desc"
		email_tb=ubb.tables(sql)
		dim page_ye As String
		' Page numbers in the query string are 1-based, and a missing value means page 1.
		if Request.QueryString("page_ye")="" then 
			page_ye=1
			else
			page_ye=Request.QueryString("page_ye")
		end if
        pds.DataSource = email_tb.DefaultView
        pds.AllowPaging = True
		pds.PageSize=ubb.tables("select pz_bt from wn_pz").Rows(0).Item("pz_bt")
        ' This converts to the zero-based index, so page_ye "3" gives index 2.
        pds.CurrentPageIndex = page_ye - 1
        data_email_data.DataSource = pds
        data_email_data.DataBind()
		email_tb.Dispose
		web_page.Text = ubb.web_page(email_tb.Rows.count,pds.PageCount)
    End Sub
    Protected Sub email_quantity_delete_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles email_quantity_delete.Click
        If Request.Form("emails_int_id") <> "" Then
            Dim i As Integer
            conn.Open()
            cmd.Connection = conn
            For i = 0 To Request.Form("emails_int_id").Split(",").Length - 1
                Dim email_id As Long
                ' Ids that are not numbers are skipped, so "5,x,7" deletes only rows 5 and 7.
                If Long.TryParse(Request.Form("emails_int_id").Split(",")(i), email_id) Then
                    cmd.CommandText = "delete from wn_email where email_id=" & email_id
                    cmd.ExecuteNonQuery()
                End If
            Next
			conn.Close
        End If
        ' Calling Page_Load again rebinds the list so deleted rows disappear on this response.
        Page_Load(sender, e)
    End Sub
End Class
