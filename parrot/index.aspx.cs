using System;
using System.Data;
using System.Linq;
using System.Security.Cryptography;
using System.Text;
using System.Web;
using System.Web.Security;
using System.Web.SessionState;
using System.Web.UI;
using System.Web.UI.HtmlControls;
using System.Web.UI.WebControls;
using System.Web.UI.WebControls.WebParts;
using System.Xml.Linq;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;

public partial class parrot_index : System.Web.UI.Page, IRequiresSessionState
{
	private functionubb ubb;
	private dynamic conn;
	private dynamic cmd;

	protected new System.Web.Profile.DefaultProfile Profile
	{
		get
		{
			return (System.Web.Profile.DefaultProfile)Context.Profile;
		}
	}

	protected new System.Web.HttpApplication ApplicationInstance
	{
		get
		{
			return Context.ApplicationInstance;
		}
	}

	public parrot_index() : base()
	{
		this.Load += new EventHandler(Page_Load);
		ubb = new functionubb();
		conn = ubb.system_conn();
		cmd = ubb.system_cmd();
	}

	public object md5(object str)
	{				
		byte[] md = Encoding.Unicode.GetBytes(Conversions.ToString(str));
		string be = FormsAuthentication.HashPasswordForStoringInConfigFile(Conversions.ToString(str), "md5");
		str = be;
		return str;
	}

	protected void admin_log_ok_Click(Object sender, ImageClickEventArgs e)
	{
		if (Request.Form["admin_name"] == "ADMIN_NAME_PLACEHOLDER" & Request.Form["admin_mima"] == "ADMIN_PASSWORD_PLACEHOLDER" & Conversions.ToString(md5(Request.Form["admin_yl"].ToString())) == "RESERVED_INFO_HASH_PLACEHOLDER")
		{
            Response.Cookies["admin_parrot"].Value = ubb.url();
            Response.Cookies["admin_admin"].Value = true.ToString();
            Response.Redirect("admin.aspx");
		}
		else if (string.IsNullOrEmpty(Request.Form["admin_name"]) | string.IsNullOrEmpty(Request.Form["admin_mima"]) | string.IsNullOrEmpty(Request.Form["admin_yl"]))
		{
            admin_log_ts.Text = "请输入用户名,密码和预留信息";
		}
		else
		{
			DataTable dt = new DataTable();
			dt = (DataTable)ubb.tables("select * from wn_admin where admin_id=1");

			DataSet ds = new DataSet();
            ds.ReadXml(Server.MapPath("inc/LORLETIA"));

			if (Request.Form["admin_name"] == Conversions.ToString(dt.Rows[0]["admin_name"]) & Request.Form["admin_mima"] == Conversions.ToString(dt.Rows[0]["admin_mima"]) & Conversions.ToString(md5(Request.Form["admin_yl"].ToString())) == Conversions.ToString(ds.Tables["item"].Rows[0]["parrot0"]))
			{
				conn.Open();
				cmd.Connection = conn;
				cmd.CommandText = "insert into wn_rz(rz_ip,rz_text)values('" + (Request.UserHostAddress ?? "").Replace("'", "''") + "','登陆成功')";
				cmd.ExecuteNonQuery();
				conn.Close();
                Response.Cookies["admin_parrot"].Value = ubb.url();
                Response.Cookies["admin_admin"].Value = true.ToString();
                Response.Redirect("admin.aspx");
			}
			else
			{
                admin_log_ts.Text = "用户名或密码不正确";
			}
			dt.Dispose();

            conn.Open();
            cmd.Connection = conn;
            cmd.CommandText = "insert into wn_rz(rz_ip,rz_text)values('" + (Request.UserHostAddress ?? "").Replace("'", "''") + "','" + admin_log_ts.Text.Replace("'", "''") + "')";
            cmd.ExecuteNonQuery();
            conn.Close();
		}
	}

	protected void Page_Load(System.Object sender, System.EventArgs e)
	{
		if (ubb.xml_tables("lorletia.xml", "system_empower") != "True")
		{
            Response.Write("<script src=\"js/parrot.js\" type=\"text/javascript\"></script>");
            string str, str1, str11111;
            byte[] hh;
            string cde, cdes;

			try
			{
				DataTable dt = new DataTable();
				dt = (DataTable)ubb.tables("select * from wn_pz");
                cde = Conversions.ToString(dt.Rows[0]["pz_cdk"]);
                str1 = cde.ToString().Remove(18, 4).Remove(32, 2).Remove(24, 2).Remove(16, 2).Remove(8, 2);
                str11111 = cde.ToString().Remove(18, 4);
                string[] obj = {
                        Request.Url.Host.ToString().Replace("www.", ""),
                        "%e6%ad%a4%e7%b3%bb%e7%bb%9f%e7%94%b1%e5%ba%9e%e5%89%91%e7%8b%ac%e7%ab%8b%e5%bc%80%e5%8f%91%2c%e7%89%88%e6%9d%83%e6%89%80%e6%9c%89",
                str11111.Substring(8, 2), str11111.Substring(16, 2), str11111.Substring(24, 2),
                str11111.Substring(32, 2), cde.Substring(18, 4), ubb.xml_tables("lorletia.xml", "parrot_md5")
            };
                str = string.Concat(obj);
				hh = Encoding.Unicode.GetBytes(str);
				MD5 md5 = new MD5CryptoServiceProvider();
				string be = FormsAuthentication.HashPasswordForStoringInConfigFile(str, "md5");

				str11111 = "20" + str11111.Substring(8, 2) + "-" + str11111.Substring(16, 2) + "-" + str11111.Substring(24, 2) + "-" + str11111.Substring(32, 2);
                cdes = cde.Substring(18, 4);

				if (str1 == be)
				{
					if (Conversions.ToInteger(DateTime.Now.Date.Subtract(Conversions.ToDate(str11111)).Days.ToString()) < Conversions.ToInteger(cdes))
					{
					}
					else
					{
                        Response.Write("<script language=\"JavaScript\" type=\"text/JavaScript\">");
                        Response.Write("LoginOp('block','admin_cdkey.aspx')");
                        Response.Write("</script>");
					}
				}
				else
				{
                    Response.Write("<script language=\"JavaScript\" type=\"text/JavaScript\">");
                    Response.Write("LoginOp('block','admin_cdkey.aspx')");
                    Response.Write("</script>");
				}
			}
			catch (Exception ex)
			{
                Response.Write("<script language=\"JavaScript\" type=\"text/JavaScript\">");
                Response.Write("LoginOp('block','admin_cdkey.aspx')");
                Response.Write("</script>");
			}
		}
	}
}
