Option Explicit On
Imports System.Web.SessionState

Imports System.Data.OleDb


''' <summary>
''' Shows one stored message from wn_email to a viewer who is a party to it. Page_Load resolves the
''' id from the query string, checks that the viewer may read it, updates its email_verify field,
''' then fills the labels from its columns. Each column is read by a separate ubb.tables query. The
''' conn/cmd pair is opened only around the update.
''' </summary>
Public Class user_user_email_text
    Inherits System.Web.UI.Page
    Implements System.Web.SessionState.IRequiresSessionState

    Protected WithEvents email_bts As Global.System.Web.UI.WebControls.Label
    Protected WithEvents email_bt As Global.System.Web.UI.WebControls.Label
    Protected WithEvents email_your_name As Global.System.Web.UI.WebControls.Label
    Protected WithEvents email_nr As Global.System.Web.UI.WebControls.Label
    Protected WithEvents email_shijian As Global.System.Web.UI.WebControls.Label
    Protected WithEvents email_my_name As Global.System.Web.UI.WebControls.Label
    Protected WithEvents form1 As Global.System.Web.UI.HtmlControls.HtmlForm

    Public ubb As New functionubb
    Dim conn = ubb.system_conn()
    Dim cmd = ubb.system_cmd()

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        Dim id As Long
        ' TryParse leaves id at 0 when the query string value is missing or not numeric, e.g.
        ' "abc" gives 0.
        Long.TryParse(Request.QueryString("id"), id)
        Dim owner As String = "管理员" '会员只看自己的信件，否则须是管理员
        ' A logged-in viewer's name comes from the cookie. Otherwise ubb.cms_anquan is called and
        ' owner keeps the fixed string.
        If ubb.user_login() Then owner = Server.UrlDecode(Request.Cookies("qiye_vip_name").Value) Else ubb.cms_anquan()
        ' The row matches when email_name is 'False' and owner equals email_your_name, or when it
        ' is 'True' and owner equals email_my_name. With no match, id becomes 0 and every later
        ' query uses 0.
        If ubb.tables("select email_id from wn_email where email_id=@p0 and (email_name='False' and email_your_name=@p1 or email_name='True' and email_my_name=@p2)", id, owner, owner).Rows.Count = 0 Then id = 0

conn.open()
cmd.connection=conn
cmd.commandtext="update wn_email set email_verify='已读' where email_id="& id
cmd.executenonquery
conn.close

   ' Each lookup indexes rows(0), so a row with this id must exist.
   email_your_name.text = Server.HtmlEncode(CStr(ubb.tables("select email_your_name from wn_email where email_id="& id).rows(0).item("email_your_name")))
   email_my_name.Text = Server.HtmlEncode(CStr(ubb.tables("select email_my_name from wn_email where email_id="& id).rows(0).item("email_my_name")))
   email_bt.Text = Server.HtmlEncode(CStr(ubb.tables("select email_bt from wn_email where email_id="& id).rows(0).item("email_bt")))
   ' The same subject is wrapped in title tags.
   email_bts.Text = "<title>" & Server.HtmlEncode(CStr(ubb.tables("select email_bt from wn_email where email_id="& id).rows(0).item("email_bt"))) & "</title>"

    email_nr.Text = ubb.tables("select email_nr from wn_email where email_id="& id).rows(0).item("email_nr")
   email_shijian.Text = ubb.tables("select email_shijian from wn_email where email_id="& id).rows(0).item("email_shijian")


    End Sub

End Class
