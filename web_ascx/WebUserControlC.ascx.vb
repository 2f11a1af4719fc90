''' <summary>
''' Builds a top-ten list of approved news items and binds it to a repeater. When the configured
''' recommendation setting is "False", items are ranked by new_paihang; otherwise they come from the
''' category matching that setting, newest first. Each row's new_url is then rewritten into an
''' opening anchor tag.
''' </summary>
Public Class web_ascx_WebUserControlC
    Inherits System.Web.UI.UserControl

    Public ubb As New functionubb
    Dim news_table As DataTable
    Public xml_tables As New DataSet

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        xml_tables.ReadXml(Web.HttpContext.Current.Server.MapPath(ubb.url & "web_xml/web_css.xml"))

        Try

            ' The text "False" means no category is configured.
            If ubb.xml_tables("web_config.xml", "pz_index_newtj") = "False" Then
                news_table = ubb.tables("select top 10 new_paihang,new_url,new_id,new_bt,new_bt_color from wn_new where new_verify='已审' order by new_paihang desc,new_id")
                web_news_top_lefttable_bt.Text = "热点推荐"
            Else
                ' Doubling single quotes lets the setting sit inside the SQL string literal. A row
                ' matches if either category column equals the setting.
                news_table = ubb.tables("select top 10 new_paihang,new_url,new_id,new_bt,new_bt_color from wn_new where (new_flei='" & Replace(ubb.xml_tables("web_config.xml", "pz_index_newtj"), "'", "''") & "' or new_zlei='" & Replace(ubb.xml_tables("web_config.xml", "pz_index_newtj"), "'", "''") & "') and new_verify='已审' order by new_id desc")
                ' CLng throws on a non-numeric setting, and the empty Catch then leaves the
                ' repeater unbound.
                web_news_top_lefttable_bt.Text = ubb.tables("select new_lei_bt from wn_new_lei where new_lei_id=" & CLng(ubb.xml_tables("web_config.xml", "pz_index_newtj"))).rows(0).item("new_lei_bt")
            End If
            For i As Integer = 0 To news_table.Rows.Count - 1
                Dim row As DataRow = news_table.Rows(i)
                ' A new_url of "False" means there is no external link. For example, new_id 42
                ' links to news_text.aspx?new_id=42.
                If row("new_url") <> "False" Then
                    row("new_url") = "<a href=""" & row("new_url") & """ target=""_blank"">"
                Else
                    row("new_url") = "<a href=""news_text.aspx?new_id=" & row("new_id") & """ target=""_blank"">"
                End If

                ubb.news_bt_color(row("new_bt"), row("new_bt_color"))

            Next
            Repeater.DataSource = news_table
            Repeater.DataBind()

        Catch ex As Exception

        End Try

    End Sub
End Class
