Partial Public Class parrot_web_news_gather_action

    '''<summary>
    '''caiji_img Ã¢¿Ø¼þ¡£
    '''</summary>
    '''<remarks>
    '''×Ô¶¯Éú³ÉµÄ×Ö¶Î¶¨Òå¡£
    '''ÐÞ¸Ä×Ö¶Î¶¨ÒåÖÐµÄÐÎÊ½´Ó×Ö¶ÎÉùÃ÷×ªÒÆµ½´úÂëÅÌº¬¡£
    '''</remarks>
    Protected WithEvents caiji_img As Global.System.Web.UI.WebControls.Image

    '''<summary>
    '''caiji_ts Ã¢¿Ø¼þ¡£
    '''</summary>
    '''<remarks>
    '''×Ô¶¯Éú³ÉµÄ×Ö¶Î¶¨Òå¡£
    '''ÐÞ¸Ä×Ö¶Î¶¨ÒåÖÐµÄÐÎÊ½´Ó×Ö¶ÎÉùÃ÷×ªÒÆµ½´úÂëÅÌº¬¡£
    '''</remarks>
    Protected WithEvents caiji_ts As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''form1 Ã¢¿Ø¼þ¡£
    '''</summary>
    '''<remarks>
    '''×Ô¶¯Éú³ÉµÄ×Ö¶Î¶¨Òå¡£
    '''ÐÞ¸Ä×Ö¶Î¶¨ÒåÖÐµÄÐÎÊ½´Ó×Ö¶ÎÉùÃ÷×ªÒÆµ½´úÂëÅÌº¬¡£
    '''</remarks>
    Protected WithEvents form1 As Global.System.Web.UI.HtmlControls.HtmlForm
End Class
