/*
 * Loads the style settings file web_xml/web_css.xml and a list of rows from wn_new_lei. It then
 * fills class_sing with inline CSS fragments, where each non-empty setting from the first "item"
 * row replaces a built-in default. Finally it chooses a narrow or a wide layout and sets gg_forint
 * to match. All results are left in public fields for the control's markup to read.
 */
using System;
using System.Web.Security;
using System.Web.UI;
using System.Web.UI.HtmlControls;
using System.Web.UI.WebControls;

public class web_ascx_WebUserControlN : System.Web.UI.UserControl
{
    public functionubb ubb = new functionubb();
    public System.Data.DataTable news_tb, news_tbs;
    public string tb_sql, news_class;
    public int gg_int = 0, gg_ints = 0, gg_forint = 4;
    public System.Data.DataSet xml_tables = new System.Data.DataSet();
    /// <summary>
    /// Holds eleven slots, indexes 0 to 10, and every one of them is assigned during Page_Load.
    /// </summary>
    public string[] class_sing = new string[11];

    public web_ascx_WebUserControlN()
    {
        // Hooks Page_Load to the Load event, so the fields are filled before the control renders.
        this.Load += new System.EventHandler(Page_Load);
    }

    #region Web Site Designer managed code

    protected System.Web.Profile.DefaultProfile Profile
    {
        get
        {
            return ((System.Web.Profile.DefaultProfile)(this.Context.Profile));
        }
    }

    protected System.Web.HttpApplication ApplicationInstance
    {
        get
        {
            return this.Context.ApplicationInstance;
        }
    }
    #endregion

    protected void Page_Load(object sender, System.EventArgs e)
    {
        // Row 0 of the "item" table is read by every branch below, so the file must yield that
        // table with at least one row.
        xml_tables.ReadXml(System.Web.HttpContext.Current.Server.MapPath(ubb.url() + "web_xml/web_css.xml"));
        if (string.IsNullOrEmpty(Request.QueryString["new_lei"]))
        {
            // With no new_lei parameter, only the first id is fetched, so news_tb holds at most
            // one row.
            tb_sql = "select top 1 new_lei_id from wn_new_lei";
        }
        else
        {
            int new_lei_fid;
            // If parsing fails, new_lei_fid stays 0, and the query then asks for rows whose
            // new_lei_fid is 0.
            int.TryParse(Request.QueryString["new_lei"], out new_lei_fid);
            tb_sql = "select new_lei_id,new_lei_bt,new_lei_photo from wn_new_lei where new_lei_fid=" + new_lei_fid + " order by new_lei_px asc";
        }
        news_tb = ubb.tables(tb_sql);
        //-------css样式
        //文字颜色
        if (Convert.ToString(xml_tables.Tables["item"].Rows[0]["css_news_tables_text"]) != "")
        {
            // Each style value is tested through Convert.ToString, so a missing value and an empty
            // one both fall back to the default.
            class_sing[1] = "color: " + xml_tables.Tables["item"].Rows[0]["css_news_tables_text"] + ";";
        }
        else
        {
            class_sing[1] = "color: #bc2d09;";
        }
        //边框颜色
        if (Convert.ToString(xml_tables.Tables["item"].Rows[0]["css_news_tables_border"]) != "")
        {
            // The same color is applied to the right, bottom and left borders, and the top border
            // is left unset.
            class_sing[2] = "border-right-color: " + xml_tables.Tables["item"].Rows[0]["css_news_tables_border"] + ";";
            class_sing[2] += "border-bottom-color: " + xml_tables.Tables["item"].Rows[0]["css_news_tables_border"] + ";";
            class_sing[2] += "border-left-color: " + xml_tables.Tables["item"].Rows[0]["css_news_tables_border"] + ";";
        }
        else
        {
            class_sing[2] = "border-right-color: #d4d4d4;";
            class_sing[2] += "border-bottom-color: #d4d4d4;";
            class_sing[2] += "border-left-color: #d4d4d4;";
        }
        //大图片
        if (Convert.ToString(xml_tables.Tables["item"].Rows[0]["css_news_tables_tbimagess"]) != "")
        {
            class_sing[3] = "background-image: url('" + xml_tables.Tables["item"].Rows[0]["css_news_tables_tbimagess"] + "');";
        }
        else
        {
            class_sing[3] = "background-image: url('" + ubb.url() + "web_ascx/web_ascx_inages/img-2.GIF');";
        }
        //小图片
        if (Convert.ToString(xml_tables.Tables["item"].Rows[0]["css_news_tables_tbimages"]) != "")
        {
            class_sing[4] = "background-image: url('" + xml_tables.Tables["item"].Rows[0]["css_news_tables_tbimages"] + "');";
        }
        else
        {
            class_sing[4] = "background-image: url('" + ubb.url() + "web_ascx/web_ascx_inages/img-3.GIF');";
        }
        // The single | evaluates both sides. A config value of "1" or more than six rows picks the
        // narrow layout, so seven rows give 335px and gg_forint 4 even when the flag is off.
        if (ubb.xml_tables("web_config.xml", "pz_news_tbclass2") == "1" | news_tb.Rows.Count > 6)
        {
            class_sing[5] = "width: 335px;";
            class_sing[6] = "margin-left: 1px;";
            // These are half of the wide layout's values: 13 against 26 and 3 against 6.
            class_sing[7] = "13";
            class_sing[8] = "3";
            class_sing[9] = "width: 305px;";
            class_sing[10] = "margin-left: 2px;";
            //图片背景
            if (Convert.ToString(xml_tables.Tables["item"].Rows[0]["css_news_tables2_bgimages"]) != "")
            {
                class_sing[0] = "background-image: url('" + xml_tables.Tables["item"].Rows[0]["css_news_tables2_bgimages"] + "');";
            }
            else
            {
                class_sing[0] = "background-image: url('" + ubb.url() + "web_ascx/web_ascx_inages/img-32.GIF');";
            }
            //表格行数
            gg_forint = 4;
        }
        else
        {
            // The wide layout is used only when the flag is not "1" and there are six rows or
            // fewer.
            class_sing[5] = "width: 675px;";
            class_sing[6] = "margin-left: 3px;";
            class_sing[7] = "26";
            class_sing[8] = "6";
            class_sing[9] = "width: 645px;";
            class_sing[10] = "margin-left: 5px;";
            //图片背景
            if (Convert.ToString(xml_tables.Tables["item"].Rows[0]["css_news_tables2_bgimages2"]) != "")
            {
                class_sing[0] = "background-image: url('" + xml_tables.Tables["item"].Rows[0]["css_news_tables2_bgimages2"] + "');";
            }
            else
            {
                class_sing[0] = "background-image: url('" + ubb.url() + "web_ascx/web_ascx_inages/img-73.GIF');";
            }
            //表格行数
            gg_forint = 2;
        }
    }
}
