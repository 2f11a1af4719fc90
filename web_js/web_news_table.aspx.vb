Imports system.web.httpserverutility

Partial Class web_js_web_news_table
    Inherits System.Web.UI.Page
    ''' <summary>
    ''' Builds inline style strings from query-string switches and sizes, and loads verified news
    ''' rows into a DataTable. Page_Load fills every public field on each request, so their values
    ''' exist only after the load event has run.
    ''' </summary>
    Public ubb As New functionubb
    Public news_js_tb As Data.DataTable
    Public class_string, class_2_string, class_2_ol_string, class_2_ul_string As String

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' This is the base row style; optional parts are appended after it, and the font settings
        ' go last so they follow any extras that are switched on.
        class_string = "overflow: hidden;width: 100%;height: 25px;"
        ' Each switch applies only when its parameter is the exact text "True"; any other value,
        ' or no parameter, leaves it off.
        If Request.QueryString("news_image") = "True" Then
            class_string += "background-image: url(" + Request.QueryString("news_image_url") + ");padding-left: 15px;background-repeat: no-repeat;background-position: 0px 11px;"
        End If
        If Request.QueryString("news_bottom") = "True" Then
            class_string += "border-bottom-style: dashed;border-bottom-width: 1px;border-bottom-color: #C0C0C0;"
        End If
        If Request.QueryString("news_weight") = "True" Then
            class_string += "font-weight: bold;"
        End If
        class_string += "font-size: 12px;font-family: 宋体, Arial, Helvetica, sans-serif;line-height: 25px;"

        ' Margins follow the CSS order top, right, bottom, left; a missing value leaves just "px"
        ' in that slot.
        class_2_string = "margin: " + Request.QueryString("news_img_margtop") + "px " + Request.QueryString("news_img_margright") + "px " + Request.QueryString("news_img_margdown") + "px " + Request.QueryString("news_img_margleft") + "px;float: left;width: auto;height: auto;display: inline;"
        class_2_ol_string = "height: " + Request.QueryString("news_img_height") + "px;overflow: hidden;width: " + Request.QueryString("news_img_width") + "px;border: 1px dashed #" + Request.QueryString("news_img_border") + ";"
        class_2_ul_string = " height: 25px;overflow: hidden;width: " + Request.QueryString("news_img_width") + "px;line-height: 25px;font-size: 12px;font-family: 宋体, Arial, Helvetica, sans-serif;text-align: center;margin-top: 5px;"

        '选择栏目 得到SQL
        Dim news_jsno_fource As String
        ' A non-empty news_jsno takes priority; otherwise news_id is what gets passed to
        ' select_newssql.
        If Request.QueryString("news_jsno") <> "" Then
            news_jsno_fource = Request.QueryString("news_jsno")
        Else
            news_jsno_fource = Request.QueryString("news_id")
        End If
        ' Int truncates the row count, so "5.7" gives top 5; rows sort by new_top, then
        ' new_top_time, then newest new_id.
        news_js_tb = ubb.tables("select top " & Int(Request.QueryString("news_top")) & " new_id,new_bt,new_bt_color,new_shijian,new_paihang,new_Author,new_url,new_image from wn_new where new_verify='已审' and (" & ubb.select_newssql(news_jsno_fource) & ") order by new_top desc,new_top_time desc ,new_id desc")

    End Sub

End Class
