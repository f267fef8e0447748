-- POS tables.

CREATE TABLE pos_cur_note (
  int_id INT,
  var_cur VARCHAR(10),
  var_name VARCHAR(100),
  var_desc VARCHAR(255),
  dou_conv DOUBLE,
  tin_inactive TINYINT
);

INSERT INTO dorvolio_sys_grid (var_key, var_caption, int_line, var_name, var_type, int_width, int_dec, tin_readonly, tin_button) VALUES
  ('POS_CUR_NOTE', '', 1, 'Notes Name', 'TEXT', 120, 0, 0, 0),
  ('POS_CUR_NOTE', '', 2, 'Description', 'TEXT', 150, 0, 0, 0),
  ('POS_CUR_NOTE', '', 3, 'Currency Code', 'TEXT', 90, 0, 0, 1),
  ('POS_CUR_NOTE', '', 4, 'Notes Conversion', 'DOUBLE', 100, 2, 0, 0),
  ('POS_CUR_NOTE', '', 5, 'Inactive', 'CHECK', 60, 0, 0, 0);

INSERT INTO dorvolio_user_per_frm VALUES (1, 'POS_CUR_NOTE', 1, 1, 1, 1, 1, 1, 1, 1, 1, 1);
INSERT INTO dorvolio_sys_module (var_modid, int_sort, var_group, var_name, tin_per5) VALUES ('POS_CUR_NOTE', 90, 'POS', 'POS Currency Notes', 1);

-- POS documents and cards, as far as the prefix check reads them.
CREATE TABLE pos_ar_in (var_id VARCHAR(50) NOT NULL PRIMARY KEY, var_prefix VARCHAR(50), var_status VARCHAR(20));
CREATE TABLE pos_card (var_id VARCHAR(50) NOT NULL PRIMARY KEY, var_prefix VARCHAR(50));
CREATE TABLE pos_card_tran (var_id VARCHAR(50) NOT NULL PRIMARY KEY, var_prefix VARCHAR(50), var_status VARCHAR(20));

-- Tile layouts of the POS menus (var_id OTL_GRO, OTL, ITE, TAKE_AWAY) and the folder of the item pictures.
CREATE TABLE pos_menu_layout (
  var_id VARCHAR(20) NOT NULL PRIMARY KEY,
  int_col INT NOT NULL,
  int_row INT NOT NULL,
  var_path VARCHAR(250)
);
INSERT INTO pos_menu_layout VALUES ('OTL_GRO', 4, 1, NULL), ('OTL', 4, 3, NULL), ('ITE', 4, 3, '.'), ('TAKE_AWAY', 4, 3, NULL);

CREATE TABLE pos_otl_gro (
  var_id VARCHAR(50) NOT NULL PRIMARY KEY,
  var_name VARCHAR(100),
  int_sort INT NOT NULL DEFAULT 0,
  tin_inactive TINYINT NOT NULL DEFAULT 0
);

-- Outlets (tables); int_cus_count and dat_date describe the order open on it.
CREATE TABLE pos_otl (
  var_id VARCHAR(50) NOT NULL PRIMARY KEY,
  var_name VARCHAR(100),
  var_groupid VARCHAR(50),
  int_sort INT NOT NULL DEFAULT 0,
  int_cus_count INT NOT NULL DEFAULT 0,
  dat_date DATETIME,
  tin_inactive TINYINT NOT NULL DEFAULT 0
);

CREATE TABLE pos_take_away (
  var_id VARCHAR(50) NOT NULL PRIMARY KEY,
  var_name VARCHAR(100),
  var_cusid VARCHAR(50),
  var_cusname VARCHAR(100),
  var_addr VARCHAR(250),
  var_tel VARCHAR(50),
  dat_date DATETIME,
  tin_closed TINYINT NOT NULL DEFAULT 0
);

DELIMITER //
-- Outlet groups of page P1; then (page count, columns).
CREATE PROCEDURE POS_PRO_LOAD_MENU_OTL_GRO_NEW(IN P1 INT)
BEGIN
  DECLARE n INT; DECLARE c INT; DECLARE skip INT;
  SELECT int_col * int_row, int_col INTO n, c FROM pos_menu_layout WHERE var_id = 'OTL_GRO';
  SET skip = (GREATEST(P1, 1) - 1) * n;
  SELECT var_id, var_name FROM pos_otl_gro WHERE tin_inactive = 0 ORDER BY int_sort, var_id LIMIT skip, n;
  SELECT CEIL(COUNT(*) / n), c FROM pos_otl_gro WHERE tin_inactive = 0;
END //

-- Outlets of group P1 on page P2; then (page count, columns, rows).
CREATE PROCEDURE POS_PRO_LOAD_MENU_OTL_NEW(IN P1 VARCHAR(50), IN P2 INT)
BEGIN
  DECLARE n INT; DECLARE c INT; DECLARE r INT; DECLARE skip INT;
  SELECT int_col * int_row, int_col, int_row INTO n, c, r FROM pos_menu_layout WHERE var_id = 'OTL';
  SET skip = (GREATEST(P2, 1) - 1) * n;
  SELECT var_id, var_name, int_cus_count, dat_date FROM pos_otl
  WHERE tin_inactive = 0 AND var_groupid = P1 ORDER BY int_sort, var_id LIMIT skip, n;
  SELECT CEIL(COUNT(*) / n), c, r FROM pos_otl WHERE tin_inactive = 0 AND var_groupid = P1;
END //

-- Open take-away orders on page P1; then (page count, columns, rows).
CREATE PROCEDURE POS_PRO_LOAD_MENU_TAKE_AWAY_NEW(IN P1 INT)
BEGIN
  DECLARE n INT; DECLARE c INT; DECLARE r INT; DECLARE skip INT;
  SELECT int_col * int_row, int_col, int_row INTO n, c, r FROM pos_menu_layout WHERE var_id = 'TAKE_AWAY';
  SET skip = (GREATEST(P1, 1) - 1) * n;
  SELECT var_id, var_name, COALESCE(var_cusid, '') AS var_cusid, COALESCE(var_cusname, '') AS var_cusname,
         COALESCE(var_addr, '') AS var_addr, COALESCE(var_tel, '') AS var_tel, dat_date
  FROM pos_take_away WHERE tin_closed = 0 ORDER BY var_id LIMIT skip, n;
  SELECT CEIL(COUNT(*) / n), c, r FROM pos_take_away WHERE tin_closed = 0;
END //

-- Items of group P1 on page P2; the picture folder; their prices; (page count, columns, rows).
CREATE PROCEDURE POS_PRO_LOAD_MENU_ITE_NEW(IN P1 VARCHAR(50), IN P2 INT)
BEGIN
  DECLARE n INT; DECLARE c INT; DECLARE r INT; DECLARE skip INT;
  SELECT int_col * int_row, int_col, int_row INTO n, c, r FROM pos_menu_layout WHERE var_id = 'ITE';
  SET skip = (GREATEST(P2, 1) - 1) * n;
  CREATE TEMPORARY TABLE IF NOT EXISTS pos_page_ite (var_id VARCHAR(50));
  DELETE FROM pos_page_ite;
  INSERT INTO pos_page_ite SELECT var_id FROM dorvolio_mt_ite
  WHERE tin_inactive = 0 AND var_groupid = P1 ORDER BY var_id LIMIT skip, n;
  SELECT T1.var_id, T1.var_name, T1.tin_no_disc, T1.tin_vat, T1.tin_sct, T1.tin_svc, COALESCE(T1.var_img, '') AS var_img
  FROM dorvolio_mt_ite T1 INNER JOIN pos_page_ite T2 ON T2.var_id = T1.var_id ORDER BY T1.var_id;
  SELECT COALESCE(var_path, '') FROM pos_menu_layout WHERE var_id = 'ITE';
  SELECT T1.* FROM dorvolio_mt_ite_pri T1 INNER JOIN pos_page_ite T2 ON T2.var_id = T1.var_id;
  SELECT CEIL(COUNT(*) / n), c, r FROM dorvolio_mt_ite WHERE tin_inactive = 0 AND var_groupid = P1;
END //
DELIMITER ;
