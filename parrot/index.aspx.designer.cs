using System.Web.UI;
using System.Web.UI.HtmlControls;
using System.Web.UI.WebControls;

public partial class parrot_index
{
	private ImageButton _admin_log_ok;
	private Label _admin_log_ts;
	private HtmlForm _form1;

	protected virtual ImageButton admin_log_ok
	{
		get
		{
			return _admin_log_ok;
		}
		set
		{
			if (_admin_log_ok != null)
			{
				_admin_log_ok.Click -= admin_log_ok_Click;
			}
			_admin_log_ok = value;
			if (_admin_log_ok != null)
			{
				_admin_log_ok.Click += admin_log_ok_Click;
			}
		}
	}

	protected virtual Label admin_log_ts
	{
		get
		{
			return _admin_log_ts;
		}
		set
		{
			_admin_log_ts = value;
		}
	}

	protected virtual HtmlForm form1
	{
		get
		{
			return _form1;
		}
		set
		{
			_form1 = value;
		}
	}
}
