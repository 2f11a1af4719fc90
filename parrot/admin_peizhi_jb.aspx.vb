' Lets an administrator edit site settings kept in two stores: the first item row of
' web_config.xml and the wn_pz database table. Page_Load first calls ubb.cms_anquan, then on the
' first request fills the text boxes from both stores. up_ok_Click saves in the same order,
' rewriting the XML file from a DataSet and then updating the table. Flags in red_parrot.xml
' decide whether the QQ and mail boxes are saved.
Imports System.Data
Imports System.Data.OleDb
Imports System.Web
Imports System.Security.Cryptography
Imports System

Public Class b2b_parrot_admin_peizhi_jb
    Inherits System.Web.UI.Page
    Public ubb As New functionubb
    ''' <summary>
    ''' Built when the page object is created; up_ok_Click opens, uses and closes this connection.
    ''' </summary>
    Dim conn = ubb.system_conn()
    Dim cmd = ubb.system_cmd()

    Protected Sub up_ok_Click(sender As Object, e As EventArgs) Handles up_ok.Click
        '改xml
        Dim ds As DataSet = New DataSet
        '加载xml文件
        '读取xml
        ds.ReadXml(Server.MapPath(ubb.url() & "web_xml/web_config.xml"))
        ' Only the first item row is edited; a file without one makes this throw.
        Dim dr As DataRow = ds.Tables("item").Rows(0)
        dr.Item("pz_name") = ubb.xml_ubb(pz_name.Text)
        dr.Item("pz_by") = ubb.xml_ubb(pz_by.Text)
        dr.Item("pz_dhtext") = ubb.xml_ubb(pz_dhtext.Text)
        dr.Item("pz_dh") = ubb.xml_ubb(pz_dh.Text)
        dr.Item("pz_logo") = ubb.xml_ubb(pz_logo.Text)
        dr.Item("pz_ly_lei") = ubb.xml_ubb(pz_ly_lei.Text)

        ' Exact string compare with "True"; when it fails, these columns keep the values ReadXml
        ' loaded.
        If ubb.xml_tables("red_parrot.xml", "parrot_qqkefu") = "True" Then
            dr.Item("pz_bb") = ubb.xml_ubb(pz_bb.Text)
            dr.Item("pz_QQ") = ubb.xml_ubb(pz_qq.Text)
            dr.Item("pz_WW") = ubb.xml_ubb(pz_ww.Text)
        End If
        If ubb.xml_tables("red_parrot.xml", "parrot_email") = "True" Then
            dr.Item("pz_mailserver") = ubb.xml_ubb(pz_mailserver.Text)
            dr.Item("pz_mailuser") = ubb.xml_ubb(pz_mailuser.Text)
            dr.Item("pz_mailmima") = ubb.xml_ubb(pz_mailmima.Text)
        End If

        '写入xml
        ds.WriteXml(Server.MapPath(ubb.url() & "web_xml/web_config.xml"))

        '改数据库
        conn.Open
        cmd.Connection = conn
        ' With no WHERE clause, every row of wn_pz gets the same values.
        cmd.CommandText = "update wn_pz set pz_replace =@pz_replace,pz_qqappid=@pz_qqappid,pz_qqappkey=@pz_qqappkey"
        cmd.Parameters.Clear()
        ' OleDb binds parameters by position, so the add order must match the placeholders. Single
        ' quotes become ’ here.
        cmd.Parameters.AddWithValue("@pz_replace", pz_replace.Text.Replace("'", "’"))
        cmd.Parameters.AddWithValue("@pz_qqappid", ubb.nbb(pz_qqappid.Text))
        cmd.Parameters.AddWithValue("@pz_qqappkey", ubb.nbb(pz_qqappkey.Text))
        cmd.ExecuteNonQuery()
        conn.Close()

        pz_ts.Text = "修改成功"
    End Sub

    Protected Sub Page_Load(sender As Object, e As EventArgs) Handles Me.Load
        ubb.cms_anquan()
        ' On postbacks the boxes keep the submitted text, which up_ok_Click then saves.
        If Not IsPostBack Then
            Dim pz_dt = New DataTable()
            pz_dt = ubb.tables("select pz_replace,pz_qqappid,pz_qqappkey from wn_pz")

            pz_name.Text = ubb.xml_fbb(ubb.xml_tables("web_config.xml", "pz_name"))
            pz_by.Text = ubb.xml_fbb(ubb.xml_tables("web_config.xml", "pz_by"))
            pz_dhtext.Text = ubb.xml_fbb(ubb.xml_tables("web_config.xml", "pz_dhtext"))
            pz_dh.Text = ubb.xml_fbb(ubb.xml_tables("web_config.xml", "pz_dh"))
            pz_logo.Text = ubb.xml_fbb(ubb.xml_tables("web_config.xml", "pz_logo"))
            pz_ly_lei.Text = ubb.xml_fbb(ubb.xml_tables("web_config.xml", "pz_ly_lei"))
            If ubb.xml_tables("red_parrot.xml", "parrot_qqkefu") = "True" Then
                pz_bb.Text = ubb.xml_fbb(ubb.xml_tables("web_config.xml", "pz_bb"))
                pz_qq.Text = ubb.xml_fbb(ubb.xml_tables("web_config.xml", "pz_QQ"))
                pz_ww.Text = ubb.xml_fbb(ubb.xml_tables("web_config.xml", "pz_WW"))
            End If

            ' Filled without checking parrot_email, unlike the save path.
            pz_mailserver.Text = ubb.xml_fbb(ubb.xml_tables("web_config.xml", "pz_mailserver"))
            pz_mailuser.Text = ubb.xml_fbb(ubb.xml_tables("web_config.xml", "pz_mailuser"))
            pz_mailmima.Text = ubb.xml_fbb(ubb.xml_tables("web_config.xml", "pz_mailmima"))

            ' Reads row 0, so an empty wn_pz table throws here; the app id and key below are
            ' assigned without fnbb.
            pz_replace.Text = ubb.fnbb(pz_dt.Rows(0).Item("pz_replace"))
            pz_qqappid.Text = pz_dt.Rows(0).Item("pz_qqappid")
            pz_qqappkey.Text = pz_dt.Rows(0).Item("pz_qqappkey")
            pz_dt.Dispose()
        End If
    End Sub
End Class
