Imports System.Web.UI
Imports System.Web.SessionState

Partial Public Class news_tables
    Inherits System.Web.UI.Page
    Implements IRequiresSessionState

    Protected WithEvents Navigation1 As Global.System.Web.UI.WebControls.PlaceHolder
    Protected WithEvents Search3 As Global.System.Web.UI.WebControls.PlaceHolder
    Protected WithEvents NewsTable5 As Global.System.Web.UI.WebControls.PlaceHolder
    Protected WithEvents UserControlG7 As Global.System.Web.UI.WebControls.PlaceHolder
    Protected WithEvents UserControlP9 As Global.System.Web.UI.WebControls.PlaceHolder
    Protected WithEvents UserControlQ11 As Global.System.Web.UI.WebControls.PlaceHolder
    Protected WithEvents UserControlK13 As Global.System.Web.UI.WebControls.PlaceHolder
    Protected WithEvents form1 As Global.System.Web.UI.HtmlControls.HtmlForm

    ''' <summary>
    ''' Shared helper that runs every SQL query and config read on this page; each query result is
    ''' reached through rows(0), so a category id with no row throws.
    ''' </summary>
    Public ubb As New functionubb
    Public Slogan As String
    Public Keywords As String
    Public Description As String

    Protected ReadOnly Property Profile() As System.Web.Profile.DefaultProfile
        Get
            Return CType(Context.Profile, System.Web.Profile.DefaultProfile)
        End Get
    End Property

    Protected ReadOnly Property ApplicationInstance() As System.Web.HttpApplication
        Get
            Return Me.Context.ApplicationInstance
        End Get
    End Property

    ''' <summary>
    ''' Parses the new_lei query value as a Long and returns its canonical text, so "007" becomes
    ''' "7"; a missing or non-numeric value such as "12abc" yields "0" rather than reaching the SQL
    ''' text.
    ''' </summary>
    Private Function NewLeiId() As String
        Dim id As Long
        If Long.TryParse(Request.QueryString("new_lei"), id) Then
            Return id.ToString()
        End If
        Return "0"
    End Function

    Protected Sub Page_Init(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Init
        Try
            ' The membership check is skipped entirely when web_dh_sou_lei equals "news_tables".
            If Request.QueryString("web_dh_sou_lei") <> "news_tables" Then
                ' A new_lei_look of "True" means the category is public; any other value is
                ' treated below as the minimum member level required.
                If ubb.tables("select new_lei_look from wn_new_lei where new_lei_id=" & NewLeiId()).rows(0).item("new_lei_look") <> "True" Then
                    ' OrElse means user_login is only called when the qiye_vip cookie exists.
                    If Request.Cookies("qiye_vip") Is Nothing OrElse Not ubb.user_login() Then
                        Response.Write("<script>alert('对不起！此分类只对会员公开，请先登陆 ！如有疑问请联系管理员');document.location.href='User_Login.aspx';</script>")
                        Response.End()
                    ElseIf Request.Cookies("qiye_vip").Value.Length = 0 Then
                        Response.Write("<script>alert('对不起！此分类只对会员公开，请先登陆 ！如有疑问请联系管理员');document.location.href='User_Login.aspx';</script>")
                        Response.End()
                    ElseIf Request.Cookies("user_url").Value <> ubb.url Then
                        Response.Write("<script>alert('对不起！此分类只对会员公开，请先登陆 ！如有疑问请联系管理员');document.location.href='User_Login.aspx';</script>")
                        Response.End()
                    Else
                        Dim qiye_vip_lei_id As String = Request.Cookies("qiye_vip_lei_id").Value
                        ' Val compares numerically, so a cookie level "2" against a required "3"
                        ' is refused, while "3" or higher passes; non-numeric text counts as 0.
                        If Val(qiye_vip_lei_id) < Val(ubb.tables("select new_lei_look from wn_new_lei where new_lei_id=" & NewLeiId()).rows(0).item("new_lei_look")) Then
                            ' Looks up the display name of the required level for the message and
                            ' sends the visitor to index.aspx, not the login page.
                            Response.Write("<script>alert('对不起！本类文章只对[" & ubb.tables("select user_lei_name from wn_user_lei where user_lei_id=" & ubb.tables("select new_lei_look from wn_new_lei where new_lei_id=" & NewLeiId()).rows(0).item("new_lei_look")).rows(0).item("user_lei_name") & "]以上会员公开。如有疑问请联系管理员');document.location.href='index.aspx';</script>")
                            Response.End()
                        End If
                    End If
                End If
            End If
        Catch ex As Exception When Not TypeOf ex Is System.Threading.ThreadAbortException
            Response.Write("<script>alert('错误提示：对不起！您当前所浏览的信息已不存在！');top.location='" & ubb.url & "index.aspx';</script>")
            Response.End()
        End Try
    End Sub

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Without a category id the page acts as a search result page, titled from sou_text.
        If Request.QueryString("new_lei") <> "" Then
            ' An empty category keyword or description falls back to the site-wide value from
            ' web_config.xml.
            If ubb.tables("select new_lei_keywords from wn_new_lei where new_lei_id=" & NewLeiId()).rows(0).item("new_lei_keywords") = "" Then
                Keywords = ubb.xml_tables("web_config.xml", "pz_dhtext")
            Else
                Keywords = ubb.tables("select new_lei_keywords from wn_new_lei where new_lei_id=" & NewLeiId()).rows(0).item("new_lei_keywords")
            End If
            If ubb.tables("select new_lei_description from wn_new_lei where new_lei_id=" & NewLeiId()).rows(0).item("new_lei_description") = "" Then
                Description = ubb.xml_tables("web_config.xml", "pz_dh")
            Else
                Description = ubb.tables("select new_lei_description from wn_new_lei where new_lei_id=" & NewLeiId()).rows(0).item("new_lei_description")
            End If
            Slogan = ubb.tables("select new_lei_bt from wn_new_lei where new_lei_id=" & NewLeiId()).rows(0).item("new_lei_bt")
        Else
            Slogan = "站内搜索《" & Server.HtmlEncode(Request.QueryString("sou_text")) & "》"
        End If
        ' Runs on both the category and the search path.
        ubb.control_ascx()
    End Sub
End Class
