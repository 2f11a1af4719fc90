' Handles the asynchronous Alipay payment notification. Posted form fields are gathered into a
' key-sorted dictionary and passed with notify_id and sign to Com.Alipay.Notify.Verify, and only a
' verified post reaches the database. The trade_status field picks one update that stores the
' Alipay trade number and a status code on the order row keyed by out_trade_no; a finished trade
' also credits points to the order's user. The page body is the reply: "success" for any verified
' post, "fail" when verification returns false, and a fixed message when nothing was posted.
Imports Microsoft.VisualBasic
Imports System
Imports System.Data
Imports System.Collections
Imports System.Web
Imports System.Web.Profile
Imports System.Collections.Generic


Partial Class notify_url
    Inherits System.Web.UI.Page
    Implements System.Web.SessionState.IRequiresSessionState
    Dim ubb As New functionubb
    ''' <summary>
    ''' These are untyped, so calls on them are late-bound; the constructor fills both, and each
    ''' branch below opens and closes the same connection within one request.
    ''' </summary>
    Dim conn, cmd
    Public Sub New()
        conn = ubb.system_conn()
        cmd = ubb.system_cmd()
    End Sub
    Protected ReadOnly Property Profile() As DefaultProfile
        Get
            Return DirectCast(Context.Profile, DefaultProfile)
        End Get
    End Property

    Protected ReadOnly Property ApplicationInstance() As System.Web.HttpApplication
        Get
            Return Context.ApplicationInstance
        End Get
    End Property

    ''' <summary>
    ''' Copies every posted form field into a dictionary ordered by key; a field posted more than
    ''' once arrives as one comma-joined value from Request.Form.
    ''' </summary>
    Public Function GetRequestPost() As SortedDictionary(Of String, String)
        Dim i As Integer = 0
        Dim dicArrayPre As New SortedDictionary(Of String, String)
        Dim coll As System.Collections.Specialized.NameValueCollection = Request.Form
        Dim requestItem As String() = coll.AllKeys
        For i = 0 To requestItem.Length - 1
            dicArrayPre.Add(requestItem(i), Request.Form(requestItem(i)))
        Next
        Return dicArrayPre
    End Function

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim sPara As SortedDictionary(Of String, String) = GetRequestPost()
        ' An empty post skips verification entirely.
        If sPara.Count > 0 Then
            Dim aliNotify As New Com.Alipay.Notify
            Dim verifyResult As Boolean = aliNotify.Verify(sPara, Request.Form("notify_id"), Request.Form("sign"))
            If verifyResult Then
                ' Single quotes are doubled because both values are spliced into SQL string
                ' literals.
                Dim trade_no As String = Replace(Request.Form("trade_no"), "'", "''")
                Dim out_trade_no As String = Replace(Request.Form("out_trade_no"), "'", "''")
                Dim price As String = Request.QueryString("price")
                ' Each recognised status writes a different dd_zhifu code to the order; the
                ' updates do not check the current code, so a repeated notification rewrites the
                ' same values.
                If Request.Form("trade_status") = "WAIT_BUYER_PAY" Then
                    conn.open()
                    cmd.connection = conn
                    cmd.commandtext = "update wn_cp_dd set dd_Platform_uid='" & trade_no & "',dd_fkfs='支付宝',dd_zhifu='1' where dd_uid='" & out_trade_no & "'"
                    cmd.executenonquery()
                    conn.close()
                    Response.Write("success")
                ElseIf Request.Form("trade_status") = "WAIT_SELLER_SEND_GOODS" Then
                    conn.open()
                    cmd.connection = conn
                    cmd.commandtext = "update wn_cp_dd set dd_Platform_uid='" & trade_no & "',dd_fkfs='支付宝',dd_zhifu='3' where dd_uid='" & out_trade_no & "'"
                    cmd.executenonquery()
                    conn.close()
                    Response.Write("success")
                ElseIf Request.Form("trade_status") = "WAIT_BUYER_CONFIRM_GOODS" Then
                    conn.open()
                    cmd.connection = conn
                    cmd.commandtext = "update wn_cp_dd set dd_Platform_uid='" & trade_no & "',dd_fkfs='支付宝',dd_zhifu='4' where dd_uid='" & out_trade_no & "'"
                    cmd.executenonquery()
                    conn.close()
                    Response.Write("success")
                ElseIf Request.Form("trade_status") = "TRADE_FINISHED" Then

                    Dim rs As DataTable = ubb.tables("select top 1 dd_cp_hj,dd_cp_yf from wn_cp_dd where dd_uid='" & out_trade_no & "'")
                    ' Points are the order's dd_cp_hj minus dd_cp_yf, times the pz_shop_jf
                    ' setting, stored as Integer: with 120, 10 and 2 that gives 220. If no order
                    ' row matches, Rows(0) throws before any update runs.
                    Dim shopjf As Integer = (rs.Rows(0).Item("dd_cp_hj") - rs.Rows(0).Item("dd_cp_yf")) * ubb.xml_tables("web_config.xml", "pz_shop_jf")
                    conn.open()
                    cmd.connection = conn
                    cmd.commandtext = "update wn_cp_dd set dd_Platform_uid='" & trade_no & "',dd_fkfs='支付宝',dd_zhifu='5' where dd_uid='" & out_trade_no & "'"
                    cmd.executenonquery()
                    ' The user is found by the order's dd_xm value, which is read again and
                    ' quote-doubled; this update reuses the connection opened above.
                    cmd.commandtext = "update wn_user set user_jifen=user_jifen+" & shopjf & " where user_uid='" & Replace(ubb.tables("select top 1 dd_xm from wn_cp_dd where dd_uid='" & out_trade_no & "'").Rows(0).Item("dd_xm") & "", "'", "''") & "'"
                    cmd.executenonquery()
                    conn.close()
                    Response.Write("success")
                ElseIf Request.Form("trade_status") = "TRADE_CLOSED" Then
                    conn.open()
                    cmd.connection = conn
                    cmd.commandtext = "update wn_cp_dd set dd_Platform_uid='" & trade_no & "',dd_fkfs='支付宝',dd_zhifu='6' where dd_uid='" & out_trade_no & "'"
                    cmd.executenonquery()
                    conn.close()
                    Response.Write("success")
                Else
                    ' Other verified statuses change nothing but still answer success.
                    Response.Write("success")
                End If
            Else
                Response.Write("fail")
            End If
        Else
            Response.Write("无通知参数")
        End If
    End Sub
End Class
