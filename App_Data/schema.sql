-- SQLite schema and seed rows of the site database (wn_* tables); the start script loads it when the database file is absent.
BEGIN TRANSACTION;

CREATE TABLE wn_pz (
  pz_id INTEGER PRIMARY KEY AUTOINCREMENT,
  pz_bt INTEGER DEFAULT 20,
  pz_cdk TEXT DEFAULT '',
  pz_replace TEXT DEFAULT '',
  pz_qqappid TEXT DEFAULT '',
  pz_qqappkey TEXT DEFAULT '',
  pz_qq_name TEXT DEFAULT '',
  pz_qq_mima TEXT DEFAULT '',
  pz_qq_id TEXT DEFAULT '',
  pz_cn TEXT DEFAULT '',
  pz_zhifu TEXT DEFAULT ''
);

CREATE TABLE wn_admin (
  admin_id INTEGER PRIMARY KEY AUTOINCREMENT,
  admin_name TEXT DEFAULT '',
  admin_mima TEXT DEFAULT ''
);

CREATE TABLE wn_rz (
  rz_id INTEGER PRIMARY KEY AUTOINCREMENT,
  rz_ip TEXT DEFAULT '',
  rz_text TEXT DEFAULT ''
);

CREATE TABLE wn_user_lei (
  user_lei_id INTEGER PRIMARY KEY AUTOINCREMENT,
  user_lei_name TEXT DEFAULT '',
  user_lei_jiage NUMERIC DEFAULT 1,
  user_lei_grade NUMERIC DEFAULT 0,
  user_lei_grade_True TEXT DEFAULT 'False'
);

CREATE TABLE wn_user (
  user_id INTEGER PRIMARY KEY AUTOINCREMENT,
  user_uid TEXT COLLATE NOCASE,
  user_mima TEXT DEFAULT '',
  user_lei INTEGER DEFAULT 1,
  user_name TEXT DEFAULT '',
  user_redB NUMERIC DEFAULT 0,
  user_jifen NUMERIC DEFAULT 0,
  user_sec TEXT DEFAULT '',
  user_login_time TEXT DEFAULT '',
  user_img TEXT DEFAULT 'img-28.gif',
  user_grade TEXT DEFAULT '',
  user_admingrade TEXT DEFAULT '',
  user_mimats TEXT DEFAULT '',
  user_mimada TEXT DEFAULT '',
  user_mial TEXT DEFAULT '',
  user_QQ TEXT DEFAULT '',
  user_dh TEXT DEFAULT '',
  user_yz TEXT DEFAULT '',
  user_dz TEXT DEFAULT '',
  user_recommend_uid TEXT DEFAULT '',
  user_sj TEXT DEFAULT (datetime('now','localtime')),
  user_pl_admin TEXT DEFAULT '',
  user_qm TEXT DEFAULT ''
);

CREATE TABLE wn_user_spread (
  s_id INTEGER PRIMARY KEY AUTOINCREMENT,
  s_uid INTEGER
);

CREATE TABLE wn_user_scoring (
  s_id INTEGER PRIMARY KEY AUTOINCREMENT,
  s_uid TEXT,
  s_control_scoring TEXT
);

CREATE TABLE wn_user_notepad (
  user_notepad_id INTEGER PRIMARY KEY AUTOINCREMENT,
  user_notepad_uid INTEGER,
  user_notepad_time TEXT DEFAULT '',
  user_notepad_text TEXT DEFAULT ''
);

CREATE TABLE wn_goods (
  g_id INTEGER PRIMARY KEY AUTOINCREMENT,
  g_name TEXT DEFAULT '',
  g_img_url TEXT DEFAULT '',
  g_site TEXT DEFAULT '',
  g_manner TEXT DEFAULT '',
  g_equation TEXT DEFAULT '',
  g_quantity NUMERIC DEFAULT 0,
  g_effective_time TEXT DEFAULT '',
  g_use_fw NUMERIC DEFAULT 0,
  g_user_id TEXT DEFAULT '未发放',
  g_outuser_time TEXT DEFAULT '未发放',
  g_effective TEXT DEFAULT '有效',
  g_use_time TEXT DEFAULT ''
);

CREATE TABLE wn_new_lei (
  new_lei_id INTEGER PRIMARY KEY AUTOINCREMENT,
  new_lei_pag TEXT DEFAULT '/0',
  new_lei_bt TEXT DEFAULT '',
  new_lei_fid INTEGER DEFAULT 0,
  new_lei_px INTEGER DEFAULT 0,
  new_lei_photo TEXT DEFAULT 'False',
  new_lei_tougao TEXT DEFAULT 'False',
  new_lei_look TEXT DEFAULT 'True',
  new_lei_tougao_sh TEXT DEFAULT '未审',
  new_lei_wz TEXT DEFAULT '',
  new_lei_jsnumber TEXT DEFAULT '',
  new_lei_keywords TEXT DEFAULT '',
  new_lei_description TEXT DEFAULT ''
);

CREATE TABLE wn_new (
  new_id INTEGER PRIMARY KEY AUTOINCREMENT,
  new_Author TEXT DEFAULT '',
  new_bt TEXT DEFAULT '',
  new_bt_color TEXT DEFAULT '',
  new_flei TEXT DEFAULT '',
  new_zlei TEXT DEFAULT 'False',
  new_nr TEXT DEFAULT '',
  new_url TEXT DEFAULT 'False',
  new_image TEXT DEFAULT 'False',
  new_tw TEXT DEFAULT 'False',
  new_ghost TEXT DEFAULT 'False',
  new_top TEXT DEFAULT 'False',
  new_top_time TEXT DEFAULT '0',
  new_pl TEXT DEFAULT 'False',
  new_jsplay TEXT DEFAULT 'False',
  new_jspage TEXT DEFAULT 'False',
  new_verify TEXT DEFAULT '未审',
  new_paihang INTEGER DEFAULT 0,
  new_shijian TEXT DEFAULT (datetime('now','localtime')),
  new_diaocha TEXT DEFAULT 'False',
  new_DownLoad TEXT DEFAULT 'False',
  new_DownLoad_lei TEXT DEFAULT '积分',
  new_DownLoad_jifen NUMERIC DEFAULT 0,
  new_keywords TEXT DEFAULT '',
  new_description TEXT DEFAULT ''
);

CREATE TABLE wn_new_pl (
  pl_id INTEGER PRIMARY KEY AUTOINCREMENT,
  pl_uid INTEGER,
  pl_user_name TEXT DEFAULT '',
  pl_nr TEXT DEFAULT '',
  pl_verify TEXT DEFAULT '未审',
  pl_hf TEXT DEFAULT '',
  pl_shijian TEXT DEFAULT (datetime('now','localtime'))
);

CREATE TABLE wn_new_caiji (
  new_caiji_id INTEGER PRIMARY KEY AUTOINCREMENT,
  new_caiji_name TEXT DEFAULT '',
  new_caiji_flei TEXT DEFAULT '',
  new_caiji_paihang INTEGER DEFAULT 0,
  new_caiji_Author TEXT DEFAULT '',
  new_caiji_verify TEXT DEFAULT '未审',
  new_caiji_pl TEXT DEFAULT 'False',
  new_caiji_charset TEXT DEFAULT 'utf-8',
  new_caiji_com TEXT DEFAULT '',
  new_caiji_newtablesurl TEXT DEFAULT '',
  new_caiji_newtablestop TEXT DEFAULT '',
  new_caiji_newtablesfoot TEXT DEFAULT '',
  new_caiji_newtexturl TEXT DEFAULT '',
  new_caiji_newbttop TEXT DEFAULT '',
  new_caiji_newbtfoot TEXT DEFAULT '',
  new_caiji_newnrtop TEXT DEFAULT '',
  new_caiji_newnrfoot TEXT DEFAULT '',
  new_caiji_newnrold TEXT DEFAULT '',
  new_caiji_newnrnew TEXT DEFAULT '',
  new_caiji_newnrdelete TEXT DEFAULT '',
  new_caiji_shijian TEXT DEFAULT ''
);

CREATE TABLE wn_new_dc (
  wn_dc_id INTEGER PRIMARY KEY AUTOINCREMENT,
  wn_dc_bt TEXT DEFAULT '',
  wn_dc_fid INTEGER DEFAULT 0,
  wn_dc_int INTEGER DEFAULT 0
);

CREATE TABLE wn_new_dc_spread (
  s_id INTEGER PRIMARY KEY AUTOINCREMENT,
  s_uid TEXT,
  s_user TEXT
);

CREATE TABLE wn_dc (
  dc_id INTEGER PRIMARY KEY AUTOINCREMENT,
  dc_bt TEXT DEFAULT '',
  dc_jg INTEGER DEFAULT 0
);

CREATE TABLE wn_cp_lei (
  cp_lei_id INTEGER PRIMARY KEY AUTOINCREMENT,
  cp_lei_bt TEXT DEFAULT '',
  cp_lei_fid INTEGER DEFAULT 0,
  cp_lei_px INTEGER DEFAULT 0,
  cp_lei_photo TEXT DEFAULT '',
  cp_lei_guanggao TEXT DEFAULT '',
  cp_lei_guanggao_text TEXT DEFAULT '',
  cp_lei_gg_img_showmap TEXT DEFAULT '',
  cp_lei_jsnumber TEXT DEFAULT '',
  cp_lei_category TEXT DEFAULT '',
  cp_lei_index TEXT DEFAULT 'False',
  cp_lei_verify TEXT DEFAULT '显示'
);

CREATE TABLE wn_cp_pp_lei (
  cp_pp_lei_id INTEGER PRIMARY KEY AUTOINCREMENT,
  cp_pp_lei_bt TEXT DEFAULT '',
  cp_pp_lei_fid INTEGER DEFAULT 0,
  cp_pp_lei_px INTEGER DEFAULT 0,
  cp_pp_lei_photo TEXT DEFAULT ''
);

CREATE TABLE wn_cp (
  cp_id INTEGER PRIMARY KEY AUTOINCREMENT,
  cp_name TEXT DEFAULT '',
  cp_ss TEXT DEFAULT '',
  cp_hh TEXT DEFAULT '',
  cp_image TEXT DEFAULT '',
  cp_jg NUMERIC DEFAULT 0,
  cp_tjjg NUMERIC DEFAULT 0,
  cp_yf NUMERIC DEFAULT 0,
  cp_cs TEXT DEFAULT '',
  cp_nr TEXT DEFAULT '',
  cp_bz TEXT DEFAULT '',
  cp_keywords TEXT DEFAULT '',
  cp_description TEXT DEFAULT '',
  cp_flei TEXT DEFAULT '',
  cp_zlei TEXT DEFAULT '',
  cp_pp_flei TEXT DEFAULT 'False',
  cp_pp_zlei TEXT DEFAULT 'False',
  cp_tj TEXT DEFAULT 'False',
  cp_zt TEXT DEFAULT 'False',
  cp_newzt TEXT DEFAULT 'False',
  cp_goodzt TEXT DEFAULT 'False',
  cp_hotzt TEXT DEFAULT 'False',
  cp_vipdz TEXT DEFAULT 'False',
  cp_zt_px TEXT DEFAULT (datetime('now','localtime')),
  cp_verify TEXT DEFAULT '上架',
  cp_sj TEXT DEFAULT (datetime('now','localtime'))
);

CREATE TABLE wn_cp_pl (
  pl_id INTEGER PRIMARY KEY AUTOINCREMENT,
  pl_uid INTEGER,
  pl_user_name TEXT DEFAULT '',
  pl_nr TEXT DEFAULT '',
  pl_verify TEXT DEFAULT '未审',
  pl_hf TEXT DEFAULT '',
  pl_shijian TEXT DEFAULT (datetime('now','localtime'))
);

CREATE TABLE wn_cp_dd (
  dd_id INTEGER PRIMARY KEY AUTOINCREMENT,
  dd_uid TEXT DEFAULT '',
  dd_name TEXT DEFAULT '',
  dd_hh TEXT DEFAULT '',
  dd_sl INTEGER DEFAULT 1,
  dd_cp_id TEXT DEFAULT '',
  dd_cp_jg NUMERIC DEFAULT 0,
  dd_cp_yf NUMERIC DEFAULT 0,
  dd_cp_hj NUMERIC DEFAULT 0,
  dd_xm TEXT DEFAULT '',
  dd_sgname TEXT DEFAULT '',
  dd_dh TEXT DEFAULT '',
  dd_qq TEXT DEFAULT '',
  dd_email TEXT DEFAULT '',
  dd_yp TEXT DEFAULT '',
  dd_dz TEXT DEFAULT '',
  dd_nr TEXT DEFAULT '',
  dd_fkfs TEXT DEFAULT '',
  dd_zhifu TEXT DEFAULT '0',
  dd_Platform_uid TEXT DEFAULT '',
  dd_goods TEXT DEFAULT 'False',
  dd_goods_quantity TEXT DEFAULT 'dd_cp_jg*dd_sl+dd_cp_yf',
  dd_sj TEXT DEFAULT (datetime('now','localtime'))
);

CREATE TABLE wn_email (
  email_id INTEGER PRIMARY KEY AUTOINCREMENT,
  email_my_name TEXT DEFAULT '',
  email_your_name TEXT DEFAULT '',
  email_name TEXT DEFAULT 'False',
  email_bt TEXT DEFAULT '',
  email_nr TEXT DEFAULT '',
  email_verify TEXT DEFAULT '未读',
  email_shijian TEXT DEFAULT (datetime('now','localtime'))
);

CREATE TABLE wn_bbs_lei (
  bbs_lei_id INTEGER PRIMARY KEY AUTOINCREMENT,
  bbs_lei_name TEXT DEFAULT '',
  bbs_lei_color TEXT DEFAULT '',
  bbs_lei_img TEXT DEFAULT '',
  bbs_lei_manage TEXT DEFAULT '',
  bbs_lei_px INTEGER DEFAULT 0,
  bbs_lei_time INTEGER DEFAULT 0
);

CREATE TABLE wn_bbs_text (
  bbs_text_id INTEGER PRIMARY KEY AUTOINCREMENT,
  bbs_text_lei_uid INTEGER,
  bbs_text_user_uid TEXT DEFAULT '',
  bbs_text_title TEXT DEFAULT '',
  bbs_text_color TEXT DEFAULT '',
  bbs_text_nr TEXT DEFAULT '',
  bbs_text_top TEXT DEFAULT 'False',
  bbs_text_essence TEXT DEFAULT 'False',
  bbs_text_click INTEGER DEFAULT 0,
  bbs_text_time TEXT DEFAULT (datetime('now','localtime')),
  bbs_text_ip TEXT DEFAULT ''
);

CREATE TABLE wn_bbs_reply (
  bbs_reply_id INTEGER PRIMARY KEY AUTOINCREMENT,
  bbs_reply_lei_id INTEGER,
  bbs_reply_text_id INTEGER,
  bbs_reply_user_uid TEXT DEFAULT '',
  bbs_reply_text TEXT DEFAULT '',
  bbs_reply_time TEXT DEFAULT (datetime('now','localtime'))
);

CREATE TABLE wn_wz (
  wz_id INTEGER PRIMARY KEY AUTOINCREMENT,
  wz_bt TEXT DEFAULT '',
  wz_nr TEXT DEFAULT '',
  wz_image TEXT DEFAULT '',
  wz_category TEXT DEFAULT '0',
  wz_orderby INTEGER DEFAULT 0,
  wz_urlid INTEGER DEFAULT 0,
  wz_keywords TEXT DEFAULT '',
  wz_description TEXT DEFAULT '',
  wz_dmhtml TEXT DEFAULT 'False',
  wz_page TEXT DEFAULT 'False',
  wz_index TEXT DEFAULT 'True'
);

CREATE TABLE wn_nav (
  n_id INTEGER PRIMARY KEY AUTOINCREMENT,
  n_bt TEXT DEFAULT '',
  n_url TEXT DEFAULT '',
  n_px INTEGER DEFAULT 0,
  n_sm TEXT DEFAULT '',
  n_fid INTEGER DEFAULT 0,
  n_open TEXT DEFAULT '_self'
);

CREATE TABLE wn_gg (
  gg_id INTEGER PRIMARY KEY AUTOINCREMENT,
  gg_page TEXT DEFAULT '',
  gg_url TEXT DEFAULT '',
  gg_sm TEXT DEFAULT '',
  gg_wz TEXT DEFAULT '',
  gg_px INTEGER DEFAULT 0,
  gg_fs TEXT DEFAULT 'photo',
  gg_html TEXT DEFAULT '',
  gg_look TEXT DEFAULT '隐藏'
);

CREATE TABLE wn_diyclass (
  class_id INTEGER PRIMARY KEY AUTOINCREMENT,
  class_name TEXT DEFAULT '',
  class_LoseHtml TEXT DEFAULT 'False',
  class_code TEXT DEFAULT '',
  class_item TEXT DEFAULT '',
  class_category TEXT DEFAULT '所有类别',
  class_count INTEGER DEFAULT 10,
  class_sqlsing TEXT DEFAULT '',
  class_config TEXT DEFAULT '',
  class_timesing TEXT DEFAULT ''
);

CREATE TABLE wn_form (
  form_id INTEGER PRIMARY KEY AUTOINCREMENT,
  form_name TEXT DEFAULT '',
  form_from TEXT DEFAULT ''
);

CREATE TABLE wn_form_text (
  form_text_id INTEGER PRIMARY KEY AUTOINCREMENT,
  form_text_uid INTEGER,
  form_text_text TEXT DEFAULT ''
);

CREATE TABLE wn_yq_lei (
  yq_lei_id INTEGER PRIMARY KEY AUTOINCREMENT,
  yq_lei_name TEXT DEFAULT ''
);

CREATE TABLE wn_yq (
  yq_id INTEGER PRIMARY KEY AUTOINCREMENT,
  yq_lei TEXT DEFAULT '1'
);

CREATE TABLE wn_ly (
  ly_id INTEGER PRIMARY KEY AUTOINCREMENT,
  ly_bt TEXT DEFAULT '',
  ly_name TEXT DEFAULT '',
  ly_lei TEXT DEFAULT '',
  ly_sj TEXT DEFAULT (datetime('now','localtime'))
);

INSERT INTO wn_pz (pz_id, pz_bt) VALUES (1, 20);
INSERT INTO wn_admin (admin_id, admin_name, admin_mima) VALUES (1, 'admin', 'admin888');
INSERT INTO wn_user_lei (user_lei_id, user_lei_name, user_lei_jiage, user_lei_grade, user_lei_grade_True) VALUES (1, '普通会员', 1, 0, 'False');
INSERT INTO wn_user (user_id, user_uid, user_mima, user_lei) VALUES (1, 'member', 'member888', 1);
INSERT INTO wn_wz (wz_id, wz_bt, wz_nr) VALUES (1, '关于我们', '<p>本站的简介。</p>');
INSERT INTO wn_yq_lei (yq_lei_id, yq_lei_name) VALUES (1, '默认分类');

COMMIT;
