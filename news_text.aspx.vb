Imports System.Web.UI '引用WEB

Partial Class news_text
    Inherits System.Web.UI.Page
    Public ubb As New functionubb '自定义函数库调用

    Public Slogan As String '标语定义
    Public Keywords As String '网站关键字
    Public Description As String '网站描述

    '文章ID（只接受数字）
    Private Function query_new_id() As Long
        Dim id As Long = 0
        ' TryParse leaves id at 0 when new_id is missing, non-numeric or out of range, so every
        ' query on this page then looks up article 0.
        Long.TryParse(Request.QueryString("new_id"), id)
        Return id
    End Function

    '默认装载内容
    Protected Sub Page_Init(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Init
        '判断文章的类型是否会员才能够查看，如果是核对用户的权限
        Dim new_id As Integer
        ' new_id here holds the article's category id, not the article id; a missing article makes
        ' rows(0) throw and reach the Catch below.
        Try
            '先捕获文章的分类ID
            new_id = ubb.tables("select * from wn_new where new_id=" & query_new_id()).rows(0).item("new_flei")

            ' Any new_lei_look value other than "True" marks a members-only category and is then
            ' read as the minimum user level.
            If ubb.tables("select * from wn_new_lei where new_lei_id=" & new_id).rows(0).item("new_lei_look") <> "True" Then
                ' A missing qiye_vip cookie, or ubb.user_login() returning False, sends the
                ' visitor to the login page.
                If Request.Cookies("qiye_vip") Is Nothing = True OrElse Not ubb.user_login() Then
                    Response.Write("<script>alert('对不起！此分类只对会员公开，请先登陆 ！如有疑问请联系管理员');document.location.href='User_Login.aspx';</script>")
                    Response.End()
                ElseIf Request.Cookies("qiye_vip").Value.Length = 0 Then
                    Response.Write("<script>alert('对不起！此分类只对会员公开，请先登陆 ！如有疑问请联系管理员');document.location.href='User_Login.aspx';</script>")
                    Response.End()
                ElseIf Request.Cookies("user_url").Value = ubb.url() Then
                    '用户所属分类权限
                    Dim qiye_vip_lei_id As String = Request.Cookies("qiye_vip_lei_id").Value
                    '文章所在分类下的用户权限
                    If Val(qiye_vip_lei_id) < Val(ubb.tables("select * from wn_new_lei where new_lei_id=" & new_id).rows(0).item("new_lei_look")) Then
                        ' Levels are compared with Val, e.g. cookie "2" against new_lei_look "3"
                        ' gives 2 < 3, so the visitor is refused and shown the name of user level
                        ' 3.
                        Response.Write("<script>alert('对不起！本类文章只对[" & ubb.tables("select * from wn_user_lei where user_lei_id=" & ubb.tables("select * from wn_new_lei where new_lei_id=" & new_id).rows(0).item("new_lei_look")).rows(0).item("user_lei_name") & "]以上会员公开。如有疑问请联系管理员');document.location.href='index.aspx';</script>")
                        Response.End()
                    End If
                Else
                    ' Reached when the user_url cookie does not equal ubb.url().
                    Response.Write("<script>alert('对不起！此分类只对会员公开，请先登陆 ！如有疑问请联系管理员');document.location.href='User_Login.aspx';</script>")
                    Response.End()
                End If
            End If
        Catch ex As Exception When Not TypeOf ex Is System.Threading.ThreadAbortException
            ' The When filter lets the ThreadAbortException thrown by Response.End pass, so the
            ' redirects above are not turned into this message.
            Response.Write("<script>alert('错误提示：对不起！您当前所浏览的信息已不存在！');top.location='" & ubb.url() & "index.aspx" & "';</script>")
            Response.End()
        End Try
    End Sub

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        '点击量次数控制（避免因用户刷新次数）
        Dim look_web As String = "True"
        ' Empty branches keep look_web at "True", so a missing or empty cookie counts a view.
        If Request.Cookies("user_look_web") Is Nothing = True Then

        ElseIf Request.Cookies("user_look_web").Value.Length = 0 Then

        ElseIf Request.Cookies("user_look_web").Value = Session.SessionID Then
            ' The cookie already holds this session's ID, so this view was counted earlier in the
            ' session.
            look_web = "False"
        End If
        If look_web = "True" Then
            ' Receives the raw query string value, not the parsed id from query_new_id.
            ubb.new_paihang(Request.QueryString("new_id"))
            Response.Cookies("user_look_web").Value = Session.SessionID
        End If

        Slogan = ubb.tables("select new_bt from wn_new where new_id=" & query_new_id()).rows(0).item("new_bt")
        '自定义关键字
        If ubb.tables("select new_keywords from wn_new where new_id=" & query_new_id()).rows(0).item("new_keywords") = "" Then
            ' An empty new_keywords falls back to the pz_dhtext entry in web_config.xml;
            ' Description does the same with pz_dh.
            Keywords = ubb.xml_tables("web_config.xml", "pz_dhtext")
        Else
            Keywords = ubb.tables("select new_keywords from wn_new where new_id=" & query_new_id()).rows(0).item("new_keywords")
        End If
        '自定义描述
        If ubb.tables("select new_description from wn_new where new_id=" & query_new_id()).rows(0).item("new_description") = "" Then
            Description = ubb.xml_tables("web_config.xml", "pz_dh")
        Else
            Description = ubb.tables("select new_description from wn_new where new_id=" & query_new_id()).rows(0).item("new_description")
        End If

        ubb.control_ascx()

    End Sub

End Class
