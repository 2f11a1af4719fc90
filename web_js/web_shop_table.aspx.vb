Imports System.Data.SqlClient
Imports System.Data
Imports System.Text.RegularExpressions

Partial Class web_js_web_shop_table
    Inherits System.Web.UI.Page

    Public shop_js_tb As DataTable
    Public ubb As New functionubb
    Public div_string As String
    Public ul_string As String
    Public h1_string As String
    Public h2_string As String

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        div_string = " width: " & CssNumber(Request.QueryString("width")) & "px;height: " & CssNumber(Request.QueryString("height")) & "px;overflow: hidden;"
        ul_string = "margin: " & CssNumber(Request.QueryString("margintop")) & "px " & CssNumber(Request.QueryString("marginright")) & "px " & CssNumber(Request.QueryString("margindown")) & "px " & CssNumber(Request.QueryString("marginleft")) & "px;float: left;padding: 0px;list-style-type: none; display: inline;"
        h1_string = "border: 1px dashed #" & CssHex(Request.QueryString("border")) & ";width: " & CssNumber(Request.QueryString("imgwidth")) & "px;height: " & CssNumber(Request.QueryString("imgheight")) & "px;overflow: hidden; padding: 0px;margin: 0px;font-weight: normal;font-size: 12px;list-style-type: none;"
        h2_string = "width: " & CssNumber(Request.QueryString("imgwidth")) & "px;height: 25px;overflow: hidden;font-family: 宋体, Arial, Helvetica, sans-serif;font-size: 12px;line-height: 25px;text-align: center;color: #" & CssHex(Request.QueryString("color")) & "; padding: 0px;margin: 0px;font-weight: normal;font-size: 12px;list-style-type: none;"

        Dim CPlei As String
        If Request.QueryString("jsno") <> "" Then

            If ubb.scalar("select count(*) from wn_cp_lei where cp_lei_jsnumber='" & Replace(Server.UrlDecode(Request.QueryString("jsno")), "'", "''") & "'") > 0 Then

                CPlei = ubb.tables("select * from wn_cp_lei where cp_lei_jsnumber='" & Replace(Server.UrlDecode(Request.QueryString("jsno")), "'", "''") & "'").rows(0).item("cp_lei_id")
            Else

                CPlei = Request.QueryString("lei")

            End If

        Else

            CPlei = Request.QueryString("lei")

        End If

        Dim whe As String
        If Server.UrlDecode(Request.QueryString("lei")) = "all" Then
            whe = "where cp_verify='上架'all"
        Else
            whe = "where (cp_flei='" & Replace(CPlei, "'", "''") & "' or cp_zlei='" & Replace(CPlei, "'", "''") & "') and cp_verify='上架'all"
        End If

        If Request.QueryString("where") = "all" Then
            whe = whe.Remove(whe.Length - 3)
        Else
            whe = whe.Remove(whe.Length - 3) & " and [" & Replace(Request.QueryString("where"), "]", "]]") & "]='True'"
        End If

        Dim topCount As Integer
        Integer.TryParse(Request.QueryString("top"), topCount)

        shop_js_tb = ubb.tables("select top " & topCount & " cp_id,cp_name,cp_image from wn_cp " & whe & " order by cp_id desc")

    End Sub

    Private Shared Function CssNumber(ByVal value As String) As String
        If value Is Nothing Then Return ""
        Return Regex.Replace(value, "[^0-9.\-]", "")
    End Function

    Private Shared Function CssHex(ByVal value As String) As String
        If value Is Nothing Then Return ""
        Return Regex.Replace(value, "[^0-9a-fA-F]", "")
    End Function

End Class
