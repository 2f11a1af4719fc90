<%@ Page Language="VB" ContentType="text/javascript" %>
<% ' class-1: the pictures and links in pics= and links= (| between); class-2: the newest approved articles with a picture
   Dim pics As String = "", links As String = ""
   If Request.QueryString("class") = "class-1" Then
     pics = Request.QueryString("pics") & "" : links = Request.QueryString("links") & ""
   Else
     Dim ubb As New functionubb, site As String = "http://" & Request.Url.Authority & ubb.url()
     For Each r As Data.DataRow In ubb.tables("select top 9 new_id,new_image,new_url from wn_new where new_verify='已审' and new_image<>'False' order by new_id desc").Rows
       pics &= "|" & site & "news_file_pages/" & r("new_image")
       links &= "|" & If(r("new_url") <> "False", r("new_url"), site & "news_text.aspx?new_id=" & r("new_id"))
     Next
     If pics <> "" Then pics = pics.Substring(1) : links = links.Substring(1)
   End If %>
(function () {
  var p = "<%=HttpUtility.JavaScriptStringEncode(pics)%>".split("|"), l = "<%=HttpUtility.JavaScriptStringEncode(links)%>".split("|"), i = 0, id = "web_flash" + Math.floor(Math.random() * 1000000);
  document.write('<a id="' + id + 'a" href="' + (l[0] || '#') + '" target="_blank"><img id="' + id + '" src="' + p[0] + '" width="<%=Regex.Replace(Request.QueryString("width") & "", "\D", "")%>" height="<%=Regex.Replace(Request.QueryString("height") & "", "\D", "")%>" border="0" /></a>');
  if (p.length > 1) setInterval(function () { i = (i + 1) % p.length; document.getElementById(id).src = p[i]; document.getElementById(id + 'a').href = l[i] || '#'; }, 3000);
})();
