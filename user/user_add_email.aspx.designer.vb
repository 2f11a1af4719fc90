Partial Public Class user_user_add_email

    '''<summary>
    '''add_email_my_name control.
    '''</summary>
    Protected WithEvents add_email_my_name As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''add_email_your_name control.
    '''</summary>
    Protected WithEvents add_email_your_name As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''add_email_bt control.
    '''</summary>
    Protected WithEvents add_email_bt As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''add_email_nr control.
    '''</summary>
    Protected WithEvents add_email_nr As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''add_email_ok control.
    '''</summary>
    Protected WithEvents add_email_ok As Global.System.Web.UI.WebControls.Button

    '''<summary>
    '''add_email_ts control.
    '''</summary>
    Protected WithEvents add_email_ts As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''Profile property.
    '''</summary>
    Protected ReadOnly Property Profile() As Global.System.Web.Profile.DefaultProfile
        Get
            Return CType(Me.Context.Profile, Global.System.Web.Profile.DefaultProfile)
        End Get
    End Property

    '''<summary>
    '''ApplicationInstance property.
    '''</summary>
    Protected ReadOnly Property ApplicationInstance() As Global.System.Web.HttpApplication
        Get
            Return CType(Me.Context.ApplicationInstance, Global.System.Web.HttpApplication)
        End Get
    End Property
End Class
