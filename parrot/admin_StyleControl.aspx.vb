Imports Microsoft.VisualBasic
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.IO
Imports System.Data.SqlClient
Imports System.Data


Imports System.Text.RegularExpressions

Public Class parrot_admin_StyleControl
    Inherits System.Web.UI.Page

    Protected WithEvents Scriptmanager1 As Global.System.Web.UI.ScriptManager
    Protected WithEvents LinkButton1 As Global.System.Web.UI.WebControls.LinkButton
    Protected WithEvents UpdatePanel As Global.System.Web.UI.UpdatePanel
    Protected WithEvents control_bt As Global.System.Web.UI.WebControls.Label
    Protected WithEvents ImageButton1 As Global.System.Web.UI.WebControls.ImageButton
    Protected WithEvents server_code As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents control_html As Global.System.Web.UI.WebControls.TextBox
    Protected WithEvents form1 As Global.System.Web.UI.HtmlControls.HtmlForm

    Public ubb As New functionubb '函数模块

    Public diyascx_tb As New Data.DataTable
    Public diyclass_tb As New Data.DataTable

    '处理模板中的代码
    Function html_code(ByVal sing As String) As String
        sing = System.Text.RegularExpressions.Regex.Replace(sing, "<.?form([\s\S]*?)>", "", RegexOptions.IgnoreCase)
        sing = Replace(sing, "[!--|", "<!--#include file=""user_aspx/") '替换包含文件
        sing = Replace(sing, "|--]", ".pj""-->") '替换包含文件结尾
        sing = System.Text.RegularExpressions.Regex.Replace(sing, "(runat=""server"")", "", RegexOptions.IgnoreCase) '清除原有主体中服务端属性

        'form负责控件中ViewState the

        Dim form_start As Regex
        form_start = New Regex("(\[\!--FormServer--\])", RegexOptions.IgnoreCase)
        Dim mstr1 As String
        mstr1 = "<form id=""form1"" runat=""server"">"
        sing = form_start.Replace(sing, mstr1, 1)

        Dim form_end As Regex
        form_end = New Regex("(\[\!--\/FormServer--\])", RegexOptions.IgnoreCase)
        Dim i2 As Integer
        Dim mstr2 As String
        mstr2 = "</form>"
        i2 = sing.ToLower.LastIndexOf("[!--/formserver--]")
        If i2 > 0 Then
            sing = form_end.Replace(sing, mstr2, 1, i2)
        End If

        sing = System.Text.RegularExpressions.Regex.Replace(sing, "(\[\!--Background--\])", "<link href=""web_css/bj_body.css"" rel=""stylesheet"" type=""text/css""/>", RegexOptions.IgnoreCase)
        sing = System.Text.RegularExpressions.Regex.Replace(sing, "(\[\!--BodyCss--\])", "<link href=""web_css/body.css"" rel=""stylesheet"" type=""text/css""/>", RegexOptions.IgnoreCase)
        sing = System.Text.RegularExpressions.Regex.Replace(sing, "(\[\!--ButtonCss--\])", "<link href=""web_css/button.css"" rel=""stylesheet"" type=""text/css""/>", RegexOptions.IgnoreCase)
        sing = System.Text.RegularExpressions.Regex.Replace(sing, "(\[\!--StringCss--\])", "<link href=""web_css/string.css"" rel=""stylesheet"" type=""text/css""/>", RegexOptions.IgnoreCase)
        sing = System.Text.RegularExpressions.Regex.Replace(sing, "(\[\!--TextBoxCss--\])", "<link href=""web_css/textbox.css"" rel=""stylesheet"" type=""text/css""/>", RegexOptions.IgnoreCase)

        sing = System.Text.RegularExpressions.Regex.Replace(sing, "(\[\!--LazyLoad--\])", "<script type=""text/javascript"" src=""web_js/lazyload/jquery.js""></script> <script type=""text/javascript"" src=""web_js/lazyload/jquery.lazyload.js""></script>", RegexOptions.IgnoreCase)
        sing = System.Text.RegularExpressions.Regex.Replace(sing, "(\[\!--Title--\])", "<%=ubb.xml_tables(""web_config.xml"", ""pz_name"")%>", RegexOptions.IgnoreCase)
        sing = System.Text.RegularExpressions.Regex.Replace(sing, "(\[\!--Slogan--\])", "<%=Slogan%>", RegexOptions.IgnoreCase)
        sing = System.Text.RegularExpressions.Regex.Replace(sing, "(\[\!--Keywords--\])", "<%=Keywords%>", RegexOptions.IgnoreCase)
        sing = System.Text.RegularExpressions.Regex.Replace(sing, "(\[\!--Description--\])", "<%=Description%>", RegexOptions.IgnoreCase)

        If ubb.xml_tables("red_parrot.xml", "parrot_qqkefu") = "True" Then
            sing = System.Text.RegularExpressions.Regex.Replace(sing, "(\[\!--QQ--\])", "<%Server.Execute(""web_aspx/web_qq_tbao.aspx"")%>", RegexOptions.IgnoreCase)
        End If

        sing = System.Text.RegularExpressions.Regex.Replace(sing, "(\[\!--shoptrolley--\])", "<%Server.Execute(""web_aspx/web_shoptrolley.aspx"")%>", RegexOptions.IgnoreCase)
        sing = System.Text.RegularExpressions.Regex.Replace(sing, "(\[\!--UserLogin--\])", "<iframe marginheight=""0"" src=""web_aspx/web_user_login.aspx"" frameborder=""0"" width=""980"" height=""29"" marginwidth=""0"" scrolling=""no""></iframe><%Response.Cookies(""http_site"").Value = Request.Url.ToString%>", RegexOptions.IgnoreCase)
        sing = System.Text.RegularExpressions.Regex.Replace(sing, "(\[\!--check--\])", "<iframe src=""web_aspx/web_diaocha.aspx"" width=""230px"" scrolling=""No"" frameborder=""0"" id=""check_iframe""></iframe><script src=""web_js/web_iframe_autoheight.js""></script><script>function runResizeTask(iframename){doReSize(""check_iframe"");setTimeout(""runResizeTask()"",1000);}runResizeTask();</script>", RegexOptions.IgnoreCase)
        sing = System.Text.RegularExpressions.Regex.Replace(sing, "(\[\!--ShopRandom--\])", "<iframe src=""web_aspx/web_shop_randomtable.aspx"" width=""230px"" height=""422px"" scrolling=""No"" frameborder=""0""></iframe>", RegexOptions.IgnoreCase)
        sing = System.Text.RegularExpressions.Regex.Replace(sing, "(\[\!--LogoUrl--\])", "<%=ubb.xml_tables(""web_config.xml"", ""pz_logo"")%>", RegexOptions.IgnoreCase)


        '=================详细页面标签======================

        If Request.QueryString("path") = "information" Then
            sing = System.Text.RegularExpressions.Regex.Replace(sing, "(\[\!--InformationTitle--\])", "<%=InformationtiTle%>", RegexOptions.IgnoreCase)
            sing = System.Text.RegularExpressions.Regex.Replace(sing, "(\[\!--InformationText--\])", "<%=InformationText%>", RegexOptions.IgnoreCase)
        ElseIf Request.QueryString("path") = "userform" Then
            sing = System.Text.RegularExpressions.Regex.Replace(sing, "(\[\!--UserFormTitle--\])", "<%=UserFormTitle%>", RegexOptions.IgnoreCase)

        ElseIf Request.QueryString("path") = "shopgoodspay" Then
            sing = System.Text.RegularExpressions.Regex.Replace(sing, "(\[\!--GoodsPayID--\])", "<%=Server.HtmlEncode(Request.QueryString(""dd_uid""))%>", RegexOptions.IgnoreCase)
            sing = System.Text.RegularExpressions.Regex.Replace(sing, "(\[\!--GoodsPayB--\])", "<%=Server.HtmlEncode(Request.QueryString(""dd_jg""))%>", RegexOptions.IgnoreCase)
            sing = System.Text.RegularExpressions.Regex.Replace(sing, "(\[\!--GoodsPayC--\])", "<%=Server.HtmlEncode(Request.QueryString(""Platform""))%>", RegexOptions.IgnoreCase)
        ElseIf Request.QueryString("path") = "usercontrolpanel" Then
            sing = System.Text.RegularExpressions.Regex.Replace(sing, "(\[\!--usercontrolpanel--\])", "<iframe src=""<%=panel_url%>"" width=""100%"" scrolling=""No"" frameborder=""0"" id=""usercontrolpanel"" style=""margin-top: 5px;""></iframe><script src=""web_js/web_iframe_autoheight.js""></script><script>function runResizeTask(iframename){doReSize(""usercontrolpanel"");setTimeout(""runResizeTask()"",1000);}runResizeTask();</script>", RegexOptions.IgnoreCase)

        End If

        '处理列表少NEWS_LB
        Dim new_string As String = ""
        Dim str() As String = System.Text.RegularExpressions.Regex.Split(sing, "(\[\!--.*?--\])", System.Text.RegularExpressions.RegexOptions.IgnoreCase)
        For line As Integer = 0 To str.Length - 1
            new_string = new_string & ubb.replace_code(str(line), line, Request.QueryString("path"))
        Next


        html_code = new_string

    End Function

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        ubb.cms_anquan()


        '扫描文件加入到控件品牌反查中去
        diyascx_tb.Columns.Add("ascxename")
        Dim file_directory() As String
        file_directory = IO.Directory.GetFiles(Server.MapPath("../user_aspx"))
        For i As Integer = 0 To file_directory.Length - 1
            Dim ascx_tab As Data.DataRow = diyascx_tb.NewRow()
            ascx_tab.ItemArray = {IO.Path.GetFileName(file_directory(i)).Replace(".pj", "")}
            diyascx_tb.Rows.Add(ascx_tab)
        Next

        diyclass_tb = ubb.tables("select class_name,class_id from wn_diyclass order by class_id desc")

        ubb.cms_anquan()
        Dim file_path As String = ""


        If IsPostBack = False Then


            Dim type As String = Request.QueryString("path")
            If type = "index" Then
                file_path = "web_html/index.html"
                control_bt.Text = "Index.html"
            ElseIf type = "information" Then
                file_path = "web_html/information.html"
                control_bt.Text = "Information.html"
            ElseIf type = "message" Then
                file_path = "web_html/message.html"
                control_bt.Text = "Message.html"
            ElseIf type = "shoptrolley" Then
                file_path = "web_html/shoptrolley.html"
                control_bt.Text = "Shoptrolley.html"
            ElseIf type = "usercontrolpanel" Then
                file_path = "web_html/usercontrolpanel.html"
                control_bt.Text = "Usercontrolpanel.html"

            ElseIf type = "newstable" Then
                file_path = "web_html/news_tables.html"
                control_bt.Text = "News_tables.html"
            ElseIf type = "newstext" Then
                file_path = "web_html/news_text.html"
                control_bt.Text = "News_text.html"
            ElseIf type = "userregister" Then
                file_path = "web_html/UserRegister.html"
                control_bt.Text = "UserRegister.html"
            ElseIf type = "userform" Then
                file_path = "web_html/UserForm.html"
                control_bt.Text = "Userform.html"
            ElseIf type = "shoptable" Then
                file_path = "web_html/Shop_Tables.html"
                control_bt.Text = "Shop_Tables.html"
            ElseIf type = "shoptext" Then
                file_path = "web_html/Shop_Text.html"
                control_bt.Text = "Shop_Text.html"
            ElseIf type = "shopgoods" Then
                file_path = "web_html/Shop_Goods.html"
                control_bt.Text = "Shop_Goods.html"
            ElseIf type = "userlogin" Then
                file_path = "web_html/User_Login.html"
                control_bt.Text = "User_Login.html"
            ElseIf type = "retakepassword" Then
                file_path = "web_html/User_RetakePassword.html"
                control_bt.Text = "User_RetakePassword.html"
            ElseIf type = "shopgoodspay" Then
                file_path = "web_html/Shop_Goods_Pay.html"
                control_bt.Text = "Shop_Goods_Pay.html"

            ElseIf type = "BBS_Panel" Then
                file_path = "web_html/BBS_Panel.html"
                control_bt.Text = "BBS_Panel.html"
            ElseIf type = "BBS_Tables" Then
                file_path = "web_html/BBS_Tables.html"
                control_bt.Text = "BBS_Tables.html"
            ElseIf type = "BBS_Text" Then
                file_path = "web_html/BBS_Text.html"
                control_bt.Text = "BBS_Text.html"
            ElseIf type = "BBS_Publish" Then
                file_path = "web_html/BBS_Publish.html"
                control_bt.Text = "BBS_Publish.html"
            ElseIf type = "BBS_Select" Then
                file_path = "web_html/BBS_Select.html"
                control_bt.Text = "BBS_Select.html"

            End If


            Dim code_aspx As String = ubb.request_file(file_path.Replace("web_html/", "").Replace(".html", ".aspx"))


            server_code.Text = System.Text.RegularExpressions.Regex.Match(code_aspx, "(<\%\@.*?\%>)", System.Text.RegularExpressions.RegexOptions.IgnoreCase).Groups(1).Value
            control_html.Text = Replace(ubb.request_file(file_path), server_code.Text, "")

        End If


    End Sub


    Protected Sub ImageButton1_Click(sender As Object, e As ImageClickEventArgs) Handles ImageButton1.Click


        Dim file_path As String = ""


        Dim type As String = Request.QueryString("path")
        If type = "index" Then
            file_path = "index"

        ElseIf type = "information" Then
            file_path = "information"

        ElseIf type = "message" Then
            file_path = "message"

        ElseIf type = "shoptrolley" Then
            file_path = "shoptrolley"

        ElseIf type = "usercontrolpanel" Then
            file_path = "usercontrolpanel"


        ElseIf type = "newstable" Then
            file_path = "news_tables"

        ElseIf type = "newstext" Then
            file_path = "news_text"

        ElseIf type = "userregister" Then
            file_path = "userregister"

        ElseIf type = "userform" Then
            file_path = "UserForm"

        ElseIf type = "shoptable" Then
            file_path = "Shop_Tables"

        ElseIf type = "shoptext" Then
            file_path = "Shop_Text"


        ElseIf type = "shopgoods" Then
            file_path = "Shop_Goods"

        ElseIf type = "userlogin" Then
            file_path = "User_Login"

        ElseIf type = "retakepassword" Then
            file_path = "User_RetakePassword"

        ElseIf type = "shopgoodspay" Then
            file_path = "Shop_Goods_Pay"


        ElseIf type = "BBS_Panel" Then
            file_path = "BBS_Panel"

        ElseIf type = "BBS_Tables" Then
            file_path = "BBS_Tables"

        ElseIf type = "BBS_Text" Then
            file_path = "BBS_Text"

        ElseIf type = "BBS_Publish" Then
            file_path = "BBS_Publish"

        ElseIf type = "BBS_Select" Then
            file_path = "BBS_Select"

        End If


        '写入控件文件
        IO.File.WriteAllText(Server.MapPath("../web_html/" + file_path + ".html"), server_code.Text + control_html.Text, System.Text.Encoding.GetEncoding("UTF-8"))


        '=========================================控件写入结束，从这里下面开始最后修改

        Dim top_html As String = server_code.Text + vbLf + "<!DOCTYPE html PUBLIC ""-//W3C//DTD XHTML 1.0 Transitional//EN"" ""http://www.w3.org/TR/xhtml1/DTD/xhtml1-transitional.dtd"">" + vbLf
        top_html = top_html + "<html xmlns=""http://www.w3.org/1999/xhtml"" runat=""server"">" + vbLf
        top_html = top_html + html_code(control_html.Text) + vbLf
        top_html = top_html + "</html>" + vbLf

        '写入标准aspx文件
        IO.File.WriteAllText(Server.MapPath("../" + file_path + ".aspx"), top_html, System.Text.Encoding.GetEncoding("UTF-8"))


    End Sub
End Class
