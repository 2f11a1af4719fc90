Imports System.Data
Imports System.Data.OleDb
Imports System.IO
Imports System.Web
Partial Class b2b_parrot_admin_peizhi_qq
    Inherits System.Web.UI.Page
    Public ubb As New functionubb()

    Dim conn = ubb.system_conn()
    Dim cmd = ubb.system_cmd()

    ''' <summary>
    ''' Doubles each double quote and removes CR and LF, so a value fits inside one quoted string on
    ''' one generated line; for example a"b becomes a""b.
    ''' </summary>
    Private Function AspText(ByVal value As String) As String
        Return Replace(Replace(Replace(value, """", """"""), vbCr, ""), vbLf, "")
    End Function

    ''' <summary>
    ''' The UPDATE has no WHERE clause, so every row of wn_pz gets the three values before the
    ''' script file is regenerated.
    ''' </summary>
    Protected Sub up_ok_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles up_ok.Click
        conn.open()
        cmd.Connection = conn
        cmd.commandtext = "update wn_pz set pz_qq_name='" & ubb.nbb(pz_qq_name.Text) & "',pz_qq_mima='" & ubb.nbb(pz_qq_mima.Text) & "',pz_qq_id='" & ubb.nbb(pz_qq_id.Text) & "'"
        cmd.ExecuteNonQuery()
        conn.close()
        dim wn_asp as string
       
        ' File.CreateText truncates any existing dim.asp, so the script is rebuilt in full on each
        ' click.
        Dim myFile1 As StreamWriter = File.CreateText(Server.MapPath(ubb.url & "Platform_caifutong/dim.asp"))
        wn_asp = ""
        wn_asp = wn_asp & "<%" + vbCr
        wn_asp = wn_asp & "Dim key" + vbCr
        wn_asp = wn_asp & "Dim chnid" + vbCr
        wn_asp = wn_asp & "Dim seller" + vbCr
        wn_asp = wn_asp & "Dim mch_returl" + vbCr
        wn_asp = wn_asp & "Dim show_url" + vbCr
        wn_asp = wn_asp & "key = """ & AspText(pz_qq_mima.Text) & """" + vbCr
        wn_asp = wn_asp & "chnid = """ & AspText(pz_qq_id.Text) & """" + vbCr
        wn_asp = wn_asp & "seller = """ & AspText(pz_qq_name.Text) & """" + vbCr
        ' Both URLs use the request's Host header plus ubb.url, so they follow the host the page
        ' was opened with.
        wn_asp = wn_asp & "mch_returl = ""http://" & AspText(Request.ServerVariables("HTTP_HOST").ToString) & ubb.url & "Platform_caifutong/mch_returl.asp""" + vbCr
        wn_asp = wn_asp & "show_url = ""http://" & AspText(Request.ServerVariables("HTTP_HOST").ToString) & ubb.url & "Platform_caifutong/show_url.asp""" + vbCr
        wn_asp = wn_asp & "set conn = Server.CreateObject(""adodb.connection"")" & vbCr
        wn_asp = wn_asp & "set ret = Server.CreateObject(""adodb.recordset"")" & vbCr
        Dim ds As New DataSet
        ' The first row of the "item" table in web.pj chooses the database kind and holds the
        ' connection values copied into the script.
        ds.ReadXml(HttpContext.Current.Server.MapPath(ubb.url + "web.pj"))
        if ds.Tables("item").Rows(0).Item("parrot2")="oledb"
            ' The data path stays a Server.MapPath call inside the generated script, so it is
            ' resolved when that script runs.
            wn_asp = wn_asp & "conn_sql = ""Provider=Microsoft.Jet.OLEDB.4.0;Data Source=""" & " & Server.MapPath(""" & ubb.url & ds.Tables("item").Rows(0).Item("parrot0") & """)" & vbCr
        else
            wn_asp = wn_asp & "conn_sql =""provider=sqloledb;data source=" & ds.Tables("item").Rows(0).Item("parrot3") & "; database=" & ds.Tables("item").Rows(0).Item("parrot6") & "; User Id=" & ds.Tables("item").Rows(0).Item("parrot4") & " ;password=" & ds.Tables("item").Rows(0).Item("parrot5") & """" & vbCr
        end if
        wn_asp = wn_asp & "%>" & vbCr

        ' WriteLine adds a line break after the closing %>.
        myFile1.WriteLine(wn_asp)
        myFile1.Close()
        myFile1.Dispose()
        pz_ts.Text = "修改成功"
    End Sub

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ubb.cms_anquan()
        ' Fields are filled only on first load, so a postback keeps the typed values that
        ' up_ok_Click reads.
        If not Page.IsPostBack Then
            dim ds as New DataTable
            ds = ubb.tables("select pz_qq_name,pz_qq_mima,pz_qq_id from wn_pz")

            ' Only row 0 is read, so an empty wn_pz makes Rows(0) throw.
            pz_qq_name.Text = ubb.fnbb(ds.Rows(0).Item("pz_qq_name"))
            pz_qq_mima.Text = ubb.fnbb(ds.Rows(0).Item("pz_qq_mima"))
            pz_qq_id.Text = ubb.fnbb(ds.Rows(0).Item("pz_qq_id"))
            ds.dispose()
        End If
    End Sub
End Class
