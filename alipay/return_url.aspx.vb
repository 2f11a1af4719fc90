Imports System.Collections.Generic
Imports System.Collections.Specialized
Public Partial Class return_url
    Inherits System.Web.UI.Page
    Dim ubb As New functionubb
    Public Function GetRequestGet() As SortedDictionary(Of String, String)'获取alipay的return返回的参数
        Dim i As Integer = 0
        Dim coll As SortedDictionary(Of String, String) = New SortedDictionary(Of String, String)
        Dim requestItem As NameValueCollection = Request.QueryString
        Dim keys As String()
        keys = requestItem.AllKeys
        ' Each query-string key is copied with its value, so the dictionary holds every returned
        ' parameter ordered by key; Add throws if a key is Nothing.
        For i = 0 To keys.Length - 1
            coll.Add(keys(i), Request.QueryString(keys(i)))
        Next
        Return coll
    End Function


    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim inputPara As SortedDictionary(Of String, String) = GetRequestGet()
        ' An empty query string skips verification and only writes the no-parameters message.
        If inputPara.Count > 0 Then
            Dim aliNotify = New Com.Alipay.Notify()
            ' The whole parameter set, the notify_id and the sign go to Verify; only a true result
            ' leads to the redirect.
            Dim verifyResult As Boolean = aliNotify.Verify(inputPara, Request.QueryString("notify_id"), Request.QueryString("sign"))
            If verifyResult Then
                Dim out_trade_no = Request.QueryString("out_trade_no")
                Dim price = Request.QueryString("price")
                ' The WAIT_SELLER_SEND_GOODS status writes nothing, and any other status is
                ' echoed, yet both paths reach the same redirect.
                If Request.QueryString("trade_status") = "WAIT_SELLER_SEND_GOODS" Then
                Else
                    Response.Write("trade_status=" + Request.QueryString("trade_status"))
                End If

                ' The order number and price are URL-encoded before being passed to the payment
                ' page with a fixed platform label.
                Response.Redirect("../Shop_Goods_Pay.aspx?Platform=" & Server.UrlEncode("支付宝担保交易") & "&dd_uid=" & Server.UrlEncode(out_trade_no) & "&dd_jg=" & Server.UrlEncode(price))

            Else
                Response.Write("验证失败")
            End If

        Else
            Response.Write("无返回参数")
        End If

    End Sub
End Class
