' Builds a form page: site text is read from web_config.xml through ubb when the page object is
' created, and Page_Load sets the title and calls ubb.control_ascx only when the id query value
' names an existing wn_form row.
Imports System.Web.UI
Imports System.Web.UI.WebControls

Public Class UserForm
    Inherits System.Web.UI.Page

    Protected WithEvents Navigation1 As PlaceHolder
    Protected WithEvents Search3 As PlaceHolder
    Protected WithEvents UserControlE5 As PlaceHolder
    Protected WithEvents UserControlT9 As PlaceHolder
    Protected WithEvents UserControlK11 As PlaceHolder
    Protected WithEvents form1 As System.Web.UI.HtmlControls.HtmlForm

    Public ubb As New functionubb
    ''' <summary>
    ''' These initializers run for each new page instance, before Page_Load.
    ''' </summary>
    Public Slogan As String = ubb.xml_tables("web_config.xml", "pz_by")
    Public Keywords As String = ubb.xml_tables("web_config.xml", "pz_dhtext")
    Public Description As String = ubb.xml_tables("web_config.xml", "pz_dh")
    Public UserFormTitle As String

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim formId As Long
        ' TryParse rejects missing or non-numeric ids, so for id=abc no query runs and
        ' UserFormTitle stays Nothing.
        If Long.TryParse(Request.QueryString("id"), formId) AndAlso ubb.scalar("select count(*) from wn_form where form_id=" & formId.ToString()) > 0 Then
            UserFormTitle = ubb.scalar("select form_name from wn_form where form_id=" & formId.ToString())
            ubb.control_ascx()
        End If
    End Sub

End Class
