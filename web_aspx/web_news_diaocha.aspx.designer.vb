Option Strict On
Option Explicit On


Partial Public Class web_aspx_web_news_diaocha

    '''<summary>
    '''new_dc_ok ¿Ø¼ş¡£
    '''</summary>
    '''<remarks>
    '''×Ô¶¯²úÉú¡£
    '''ĞŞ¸Ä£ºÒÆ¶¯ÉùÃ÷Ó¦ÓÃ²à³ÉÔ±Ò»ÁĞÖĞµÄÑ¡ÏîÉùÃ÷¸øÉè¼ÆÆ÷Îÿ©¼ş¡£
    '''</remarks>
    Protected WithEvents new_dc_ok As Global.System.Web.UI.WebControls.Button

    '''<summary>
    '''new_dc_ts ¿Ø¼ş¡£
    '''</summary>
    '''<remarks>
    '''×Ô¶¯²úÉú¡£
    '''ĞŞ¸Ä£ºÒÆ¶¯ÉùÃ÷Ó¦ÓÃ²à³ÉÔ±Ò»ÁĞÖĞµÄÑ¡ÏîÉùÃ÷¸øÉè¼ÆÆ÷Îÿ©¼ş¡£
    '''</remarks>
    Protected WithEvents new_dc_ts As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''form1 ¿Ø¼ş¡£
    '''</summary>
    '''<remarks>
    '''×Ô¶¯²úÉú¡£
    '''ĞŞ¸Ä£ºÒÆ¶¯ÉùÃ÷Ó¦ÓÃ²à³ÉÔ±Ò»ÁĞÖĞµÄÑ¡ÏîÉùÃ÷¸øÉè¼ÆÆ÷Îÿ©¼ş¡£
    '''</remarks>
    Protected WithEvents form1 As Global.System.Web.UI.HtmlControls.HtmlForm

End Class
