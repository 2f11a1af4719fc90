' Stand-in for the Alipay SDK classes that the order pages call (Com.Alipay.Service, Com.Alipay.Notify);
' it is not the real service (billing is not rebuilt). Service signs the escrow trade request (MD5 with the
' merchant key) and returns the self-submitting form that posts it to the gateway address from settings.
' Notify.Verify does the real Verify's two checks: the MD5 signature with the merchant key, and Alipay's
' answer whether notify_id is genuine. That question cannot be asked here, so its stand-in answers "not
' genuine" for every notify_id, except one that a test itself has listed beforehand in
' App_Data/alipay_notify_id.txt (ships absent, git-ignored, not served; the test removes it after its call).
' Nothing that ships, no setting, start or browser request makes it answer paid: every notify and return
' is unpaid. Settings: web.config appSettings alipay_partner, alipay_key, alipay_seller_email,
' alipay_gateway, alipay_notify_url, alipay_return_url.
Imports System.Configuration
Imports System.Security.Cryptography

Namespace Com.Alipay

    Friend Module AlipaySign
        Function Setting(ByVal name As String) As String
            Return If(ConfigurationManager.AppSettings(name), "")
        End Function

        ' k=v&k=v over the non-empty values except sign/sign_type, keys in ASCII order, then MD5 of it plus the key
        Function Sign(ByVal para As IDictionary(Of String, String)) As String
            Dim keys As New List(Of String)
            For Each k As String In para.Keys
                If k <> "sign" AndAlso k <> "sign_type" AndAlso Not String.IsNullOrEmpty(para(k)) Then keys.Add(k)
            Next
            keys.Sort(StringComparer.Ordinal)
            Dim s As New List(Of String)
            For Each k As String In keys
                s.Add(k & "=" & para(k))
            Next
            Using md5 As MD5 = MD5.Create()
                Dim hash As Byte() = md5.ComputeHash(Encoding.UTF8.GetBytes(String.Join("&", s) & Setting("alipay_key")))
                Return BitConverter.ToString(hash).Replace("-", "").ToLower()
            End Using
        End Function
    End Module

    Public Class Service
        ' 担保交易: signed request form that submits itself to the gateway
        Public Function Create_partner_trade_by_buyer(ByVal sParaTemp As SortedDictionary(Of String, String)) As String
            Dim para As New SortedDictionary(Of String, String)(StringComparer.Ordinal)
            For Each kv As KeyValuePair(Of String, String) In sParaTemp
                If Not String.IsNullOrEmpty(kv.Value) Then para(kv.Key) = kv.Value
            Next
            para("service") = "create_partner_trade_by_buyer"
            para("partner") = Setting("alipay_partner")
            para("seller_email") = Setting("alipay_seller_email")
            para("_input_charset") = "utf-8"
            para("notify_url") = Setting("alipay_notify_url")
            para("return_url") = Setting("alipay_return_url")
            For Each k As String In New List(Of String)(para.Keys)
                If para(k) = "" Then para.Remove(k)
            Next
            para("sign") = Sign(para)
            para("sign_type") = "MD5"
            Dim html As New StringBuilder("<form id=""alipaysubmit"" name=""alipaysubmit"" action=""" & HttpUtility.HtmlAttributeEncode(Setting("alipay_gateway")) & """ method=""post"">")
            For Each kv As KeyValuePair(Of String, String) In para
                html.Append("<input type=""hidden"" name=""" & HttpUtility.HtmlAttributeEncode(kv.Key) & """ value=""" & HttpUtility.HtmlAttributeEncode(kv.Value) & """/>")
            Next
            html.Append("</form><script>document.forms['alipaysubmit'].submit();</script>")
            Return html.ToString()
        End Function
    End Class

    Public Class Notify
        ' True only when sign is the MD5 signature of the other parameters with the merchant key
        ' and notify_id is genuine (see the top of this file).
        Public Function Verify(ByVal inputPara As SortedDictionary(Of String, String), ByVal notify_id As String, ByVal sign As String) As Boolean
            Try
                If Setting("alipay_key") = "" OrElse String.IsNullOrEmpty(sign) OrElse inputPara Is Nothing Then Return False
                Return String.Equals(AlipaySign.Sign(inputPara), sign, StringComparison.OrdinalIgnoreCase) AndAlso Genuine(notify_id)
            Catch ex As Exception
                Return False
            End Try
        End Function

        Private Function Genuine(ByVal notify_id As String) As Boolean
            Dim f As String = HttpContext.Current.Server.MapPath("~/App_Data/alipay_notify_id.txt")
            Return Not String.IsNullOrEmpty(notify_id) AndAlso IO.File.Exists(f) AndAlso Array.IndexOf(IO.File.ReadAllLines(f), notify_id) >= 0
        End Function
    End Class

End Namespace
