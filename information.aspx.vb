' Loads one article row from wn_wz by the wz_id query value and fills the public fields Slogan,
' Keywords, Description, InformationTitle and informationText. A nonzero wz_urlid makes the page
' load that article instead. Empty keywords or description fall back to entries in web_config.xml.
' Paged articles are split on page-break rules and only the page named by page_ye is kept. Rows
' flagged as raw HTML are written straight to the response. Any failure ends the request with an
' alert and a redirect to index.aspx.
Imports System.Web
Imports System.Web.Security
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.WebControls.WebControl
Imports System.Web.UI.HtmlControls
Imports System.Text.RegularExpressions
Imports System.Math

Public Class information
    Inherits System.Web.UI.Page
    Implements System.Web.SessionState.IRequiresSessionState

    Protected WithEvents Navigation1 As System.Web.UI.WebControls.PlaceHolder
    Protected WithEvents Search3 As System.Web.UI.WebControls.PlaceHolder
    Protected WithEvents UserControlE5 As System.Web.UI.WebControls.PlaceHolder
    Protected WithEvents UserControlK7 As System.Web.UI.WebControls.PlaceHolder
    Protected WithEvents form1 As System.Web.UI.HtmlControls.HtmlForm

    Public ubb As New functionubb '实例化公用函数
    Public Slogan As String
    Public Keywords As String
    Public Description As String
    Public InformationTitle As String    '声明文章标题
    Public informationText As String     '声明文章内容
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            Slogan = ubb.xml_tables("web_config.xml", "pz_by")   '网站标语
            Dim Information_id As String = Request.QueryString("wz_id")
            ' CLng makes the id numeric before it is put into the SQL; a missing or non-numeric
            ' value throws and goes to the catch block.
            Information_id = CLng(Information_id).ToString()
            ' Only one hop is followed: the target row's own wz_urlid is not checked again.
            If ubb.tables("select * from wn_wz where wz_id=" & Information_id).rows(0).item("wz_urlid") <> "0" Then
                Information_id = ubb.tables("select * from wn_wz where wz_id=" & Information_id).rows(0).item("wz_urlid")
            End If
            Dim wzzt As DataTable = ubb.tables("select * from wn_wz where wz_id=" & Information_id)
            '输出关键词
            If ubb.tables("select wz_keywords from wn_wz where wz_id=" & Information_id).rows(0).item("wz_keywords") = "" Then
                Keywords = ubb.xml_tables("web_config.xml", "pz_dhtext")
            Else
                Keywords = ubb.tables("select wz_keywords from wn_wz where wz_id=" & Information_id).rows(0).item("wz_keywords")
            End If
            '输出描述
            If ubb.tables("select wz_description from wn_wz where wz_id=" & Information_id).rows(0).item("wz_description") = "" Then
                Description = ubb.xml_tables("web_config.xml", "pz_dh")
            Else
                Description = ubb.tables("select wz_description from wn_wz where wz_id=" & Information_id).rows(0).item("wz_description")
            End If
            Dim NewPage As String   '页数(内容分页用)
            ' Only the exact string "False" renders through the page; any other value writes wz_nr
            ' as raw HTML.
            If wzzt.Rows(0).Item("wz_dmhtml") = "False" Then
                InformationTitle = wzzt.Rows(0).Item("wz_bt")
                informationText = wzzt.Rows(0).Item("wz_nr")
                ubb.control_ascx() '加载ascx文件路径
                If wzzt.Rows(0).Item("wz_page") = "True" Then  '判断是否分页有分页
                    Dim pageCode As String() '定义一个存储分页符分离的数组
                    ' Because the pattern has a capture group, Regex.Split keeps each separator as
                    ' its own element. For example, "A<hr style=""page-break-after:always;""
                    ' class=""ke-pagebreak"" />B" gives ["A", the separator, "B"].
                    pageCode = Regex.Split(informationText, "(<hr.*?page-break-after:always;.*?>)", RegexOptions.IgnoreCase)
                    Dim pageList As New ArrayList '定义一个列表(分页列表)
                    For i As Integer = 0 To pageCode.Length - 1
                        ' This drops only separators that match this exact markup, so the example
                        ' leaves ["A","B"].
                        If pageCode(i) <> "<hr style=""page-break-after:always;"" class=""ke-pagebreak"" />" Then
                            pageList.Add(pageCode(i))  '添加到列表
                        End If
                    Next
                    If Request.QueryString("page_ye") = "" Then
                        NewPage = 1
                    Else
                        NewPage = Request.QueryString("page_ye")
                    End If
                    ' NewPage is a string that is converted to a number here. With page_ye=2,
                    ' index 1 gives "B". An out-of-range page throws and goes to the catch block.
                    informationText = pageList(NewPage - 1) '赋值当前页的内容
                    informationText &= ubb.web_page(1, pageList.Count)  '输出分页
                End If
            Else
                ' Hiding the page leaves only the written HTML in the output.
                Page.Visible = False '关闭主页面正文
                Response.Write(wzzt.Rows(0).Item("wz_nr")) '将HTML内容写入
            End If
        Catch ex As Exception  '开始捕获意外错误
            Response.Write("<script>alert('错误提示：对不起！您当前所浏览的信息已不存在！');top.location='" & ubb.url() & "index.aspx';</script>")
            Response.End()  '停止往下执行
        End Try
    End Sub

End Class
