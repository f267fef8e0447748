-- Master tables.

CREATE TABLE dorvolio_mt_cur (
  var_id VARCHAR(10) NOT NULL PRIMARY KEY,
  var_name VARCHAR(100),
  tin_inactive TINYINT NOT NULL DEFAULT 0,
  int_per INT NOT NULL DEFAULT 2,
  int_amt INT NOT NULL DEFAULT 2,
  int_qty INT NOT NULL DEFAULT 2,
  int_price INT NOT NULL DEFAULT 2,
  tin_default TINYINT NOT NULL DEFAULT 0
);

INSERT INTO dorvolio_mt_cur (var_id, var_name, tin_inactive, tin_default) VALUES ('USD', 'US Dollar', 0, 1);
INSERT INTO dorvolio_mt_cur (var_id, var_name, tin_inactive) VALUES ('EUR', 'Euro', 0), ('KHR', 'Cambodian Riel', 0), ('THB', 'Thai Baht', 1);

DELIMITER //
-- Currency lookup: P1 a part of the code or name, P2 'TRUE' for active currencies only.
CREATE PROCEDURE DORVOLIO_PRO_DIALOG_MT_CUR(IN P1 VARCHAR(100), IN P2 VARCHAR(10))
BEGIN
  SELECT var_id AS `Currency Code`, var_name AS `Currency Name`
  FROM dorvolio_mt_cur
  WHERE (var_id LIKE CONCAT('%', COALESCE(P1, ''), '%') OR var_name LIKE CONCAT('%', COALESCE(P1, ''), '%'))
    AND (COALESCE(P2, '') <> 'TRUE' OR tin_inactive = 0)
  ORDER BY var_id;
END //
DELIMITER ;

-- Items: those of the item master (MT_ITE_MAIN) are the variants of a main item (var_mainid),
-- written in this column order; the POS menu reads them too.
CREATE TABLE dorvolio_mt_ite (
  var_id VARCHAR(50) NOT NULL PRIMARY KEY,
  var_name VARCHAR(250),
  var_type VARCHAR(50),
  var_groupid VARCHAR(50),
  var_uomid VARCHAR(100),
  var_barcode VARCHAR(100),
  var_code VARCHAR(100),
  var_mainid VARCHAR(50),
  var_prefix VARCHAR(50),
  var_img VARCHAR(250),
  tin_no_disc TINYINT NOT NULL DEFAULT 0,
  tin_vat TINYINT NOT NULL DEFAULT 0,
  tin_sct TINYINT NOT NULL DEFAULT 0,
  tin_svc TINYINT NOT NULL DEFAULT 0,
  tin_inactive TINYINT NOT NULL DEFAULT 0,
  tin_sch_item TINYINT NOT NULL DEFAULT 0
);

-- The units of an item: conversion to the base unit, the default, and where it is used.
CREATE TABLE dorvolio_mt_ite_uom (
  var_id VARCHAR(50) NOT NULL,
  var_uomid VARCHAR(100) NOT NULL,
  dou_conv DOUBLE NOT NULL DEFAULT 1,
  tin_def TINYINT NOT NULL DEFAULT 0,
  tin_sale TINYINT NOT NULL DEFAULT 1,
  tin_pur TINYINT NOT NULL DEFAULT 1,
  tin_inv TINYINT NOT NULL DEFAULT 1,
  PRIMARY KEY (var_id, var_uomid)
);

-- Item prices: a price of an item and unit by price code and currency; the school prices add the
-- program type, grade, session and term. int_line orders them.
CREATE TABLE dorvolio_mt_ite_pri (
  var_id VARCHAR(50) NOT NULL,
  var_pricecode VARCHAR(50) NOT NULL,
  var_uomid VARCHAR(100) NOT NULL,
  var_cur VARCHAR(10) NOT NULL,
  int_line INT NOT NULL DEFAULT 1,
  dou_price DOUBLE,
  var_prog_type VARCHAR(100),
  var_grade VARCHAR(100),
  var_sess VARCHAR(100),
  int_term INT,
  KEY (var_id, var_pricecode, var_uomid, var_cur)
);

-- Every price saved, with its time (int_line numbers them).
CREATE TABLE dorvolio_mt_ite_pri_his (
  var_id VARCHAR(50) NOT NULL,
  var_pricecode VARCHAR(50) NOT NULL,
  var_uomid VARCHAR(100) NOT NULL,
  var_cur VARCHAR(10) NOT NULL,
  dat_change DATETIME,
  dou_price DOUBLE,
  var_prog_type VARCHAR(100),
  var_grade VARCHAR(100),
  var_sess VARCHAR(100),
  int_term INT,
  int_line INT NOT NULL AUTO_INCREMENT PRIMARY KEY
);

DELIMITER //
-- Item lookup: P1 a part of the code, P2 'TRUE' for active items only (paged as a list).
CREATE PROCEDURE DORVOLIO_PRO_DIALOG_MT_ITE(IN P1 VARCHAR(100), IN P2 VARCHAR(10), IN P3 INT, IN P4 INT)
  CALL DORVOLIO_PRO_PAGE('dorvolio_mt_ite', 'var_id AS `Item ID`, var_name AS `Item Name`, var_groupid AS `Item Group`', P1, P2, P3, P4) //
-- The units of item P2 whose code holds P1.
CREATE PROCEDURE DORVOLIO_PRO_DIALOG_MT_ITE_UOM(IN P1 VARCHAR(100), IN P2 VARCHAR(50))
  SELECT T1.var_uomid AS `UOM Code`, T2.var_name AS `UOM Name` FROM dorvolio_mt_ite_uom T1 LEFT JOIN dorvolio_mt_uom T2 ON T2.var_id = T1.var_uomid
  WHERE T1.var_id = P2 AND T1.var_uomid LIKE CONCAT('%', COALESCE(P1, ''), '%') ORDER BY T1.tin_def DESC, T1.var_uomid //
-- The default unit of item P3 (P1 the document, P2 the party, P4 the date, P5 the price code, P6 the currency).
CREATE PROCEDURE DORVOLIO_PRO_LOAD_DEF_UOM(IN P1 VARCHAR(20), IN P2 VARCHAR(50), IN P3 VARCHAR(50), IN P4 VARCHAR(20), IN P5 VARCHAR(50), IN P6 VARCHAR(10))
  SELECT var_uomid AS DEF_UOM FROM dorvolio_mt_ite_uom WHERE var_id = P3 AND tin_def = 1 //
DELIMITER ;

-- Units of measure (MT_UOM).
CREATE TABLE dorvolio_mt_uom (
  var_id VARCHAR(100) NOT NULL PRIMARY KEY,
  var_name VARCHAR(250),
  var_desc VARCHAR(2000),
  tin_inactive TINYINT(1) NOT NULL DEFAULT 0
);

INSERT INTO dorvolio_user_per_frm VALUES (1, 'MT_UOM', 1, 1, 1, 1, 1, 1, 1, 1, 1, 1);
INSERT INTO dorvolio_sys_module (var_modid, int_sort, var_group, var_name, tin_per1, tin_per2, tin_per3, tin_per8, tin_per9) VALUES
  ('MT_UOM', 10, 'Master Tables', 'Unit of Measure', 1, 1, 1, 1, 1), ('MT_POS', 11, 'Master Tables', 'Position', 1, 1, 1, 1, 1),
  ('MT_PRI_COD', 12, 'Master Tables', 'Price Code', 1, 1, 1, 1, 1), ('MT_PMT_METH', 13, 'Master Tables', 'Payment Method', 1, 1, 1, 1, 1),
  ('MT_LOC', 14, 'Master Tables', 'Location', 1, 1, 1, 1, 1), ('MT_PMT_TERM', 15, 'Master Tables', 'Payment Term', 1, 1, 1, 1, 1),
  ('MT_OPT', 16, 'Master Tables', 'Optional Field', 1, 1, 1, 1, 1), ('MT_PREFIX', 17, 'Master Tables', 'Number Prefix', 0, 1, 0, 0, 0);
INSERT INTO dorvolio_user_per_frm VALUES (1, 'MT_OPT', 1, 1, 1, 1, 1, 1, 1, 1, 1, 1), (1, 'MT_PREFIX', 1, 1, 1, 1, 1, 1, 1, 1, 1, 1);
-- A customer is added from the job's customer lookup (MT_CUS).
INSERT INTO dorvolio_sys_module (var_modid, int_sort, var_group, var_name, tin_per1) VALUES ('MT_CUS', 18, 'Master Tables', 'Customer', 1);
INSERT INTO dorvolio_user_per_frm VALUES (1, 'MT_CUS', 1, 1, 1, 1, 1, 1, 1, 1, 1, 1);

-- Optional fields (MT_OPT), the values of a LIST field (MT_OPT_VAL), and a field's value on a record
-- of a module (var_modid MT_ITE, MT_EMP, ...).
CREATE TABLE dorvolio_mt_of (
  int_id INT NOT NULL PRIMARY KEY,
  var_name VARCHAR(250),
  var_type VARCHAR(20),
  var_par_type VARCHAR(20),
  var_desc VARCHAR(2000),
  int_sort INT NOT NULL DEFAULT 0,
  tin_item TINYINT(1) NOT NULL DEFAULT 0,
  tin_emp TINYINT(1) NOT NULL DEFAULT 0,
  tin_cus TINYINT(1) NOT NULL DEFAULT 0,
  tin_ven TINYINT(1) NOT NULL DEFAULT 0,
  tin_req TINYINT(1) NOT NULL DEFAULT 0,
  tin_inactive TINYINT(1) NOT NULL DEFAULT 0
);

CREATE TABLE dorvolio_mt_of_list (
  int_id INT NOT NULL,
  int_line INT NOT NULL,
  var_name VARCHAR(250),
  PRIMARY KEY (int_id, int_line)
);

CREATE TABLE dorvolio_mt_of_value (
  int_id INT NOT NULL,
  var_modid VARCHAR(20) NOT NULL,
  var_num VARCHAR(100) NOT NULL,
  var_value VARCHAR(2000),
  PRIMARY KEY (int_id, var_modid, var_num)
);

DELIMITER //
-- The optional fields of the list P1 (MT_OPT all; MT_OPT_ITE, _EMP, _CUS, _VEN those of items,
-- employees, customers, vendors), in the grid's order.
CREATE PROCEDURE DORVOLIO_PRO_LOAD_MT_OF_1(IN P1 VARCHAR(20))
  SELECT int_id, var_name, var_type, var_par_type, var_desc, int_sort, tin_item, tin_emp, tin_cus, tin_ven, tin_req, tin_inactive
  FROM dorvolio_mt_of
  WHERE CASE P1 WHEN 'MT_OPT_ITE' THEN tin_item = 1 WHEN 'MT_OPT_EMP' THEN tin_emp = 1 WHEN 'MT_OPT_CUS' THEN tin_cus = 1
    WHEN 'MT_OPT_VEN' THEN tin_ven = 1 ELSE TRUE END
  ORDER BY int_sort, int_id //
DELIMITER ;

DELIMITER //
-- The list procedures (Pagination_GridView): P1 a part of the code, P2 'TRUE' for active records
-- only, P3 the page, P4 rows a page; see DORVOLIO_PRO_PAGE.
CREATE PROCEDURE DORVOLIO_PRO_DIALOG_MT_UOM(IN P1 VARCHAR(100), IN P2 VARCHAR(10), IN P3 INT, IN P4 INT)
  CALL DORVOLIO_PRO_PAGE('dorvolio_mt_uom', 'var_id AS `UOM Code`, var_name AS `UOM Name`, var_desc AS `Remark`, tin_inactive AS `Inactive`', P1, P2, P3, P4) //
CREATE PROCEDURE DORVOLIO_PRO_DIALOG_MT_POS(IN P1 VARCHAR(100), IN P2 VARCHAR(10), IN P3 INT, IN P4 INT)
  CALL DORVOLIO_PRO_PAGE('dorvolio_mt_pos', 'var_id AS `Position Code`, var_name AS `Position Name`, var_addr AS `Position Name (S.L)`, var_desc AS `Remark`, tin_inactive AS `Inactive`', P1, P2, P3, P4) //
CREATE PROCEDURE DORVOLIO_PRO_DIALOG_MT_PRI_COD(IN P1 VARCHAR(100), IN P2 VARCHAR(10), IN P3 INT, IN P4 INT)
  CALL DORVOLIO_PRO_PAGE('dorvolio_mt_pri_cod', 'var_id AS `Price Code`, var_name AS `Description`, var_desc AS `Remark`, tin_reportprice AS `Comparative Price`, tin_inactive AS `Inactive`', P1, P2, P3, P4) //
CREATE PROCEDURE DORVOLIO_PRO_DIALOG_MT_PMT_METH(IN P1 VARCHAR(100), IN P2 VARCHAR(10), IN P3 INT, IN P4 INT)
  CALL DORVOLIO_PRO_PAGE('dorvolio_mt_pmt_meth', 'var_id AS `Payment Method Code`, var_name AS `Description`, var_desc AS `Remark`, tin_inactive AS `Inactive`', P1, P2, P3, P4) //
CREATE PROCEDURE DORVOLIO_PRO_DIALOG_MT_LOC(IN P1 VARCHAR(100), IN P2 VARCHAR(10), IN P3 INT, IN P4 INT)
  CALL DORVOLIO_PRO_PAGE('dorvolio_mt_loc', 'var_id AS `Location Code`, var_name AS `Location Name`, var_addr AS `Address`, var_desc AS `Remark`, tin_posloc AS `POS Location`, tin_inactive AS `Inactive`', P1, P2, P3, P4) //
CREATE PROCEDURE DORVOLIO_PRO_DIALOG_MT_PMT_TERM(IN P1 VARCHAR(100), IN P2 VARCHAR(10), IN P3 INT, IN P4 INT)
  CALL DORVOLIO_PRO_PAGE('dorvolio_mt_pmt_term', 'var_id AS `Payment Term Code`, var_name AS `Description`, var_type AS `Type`, int_daydue AS `Net Due Days`, dou_disc AS `Discount %`, int_daydisc AS `Discount Days`, int_dayminpay AS `Min Days to Pay`, tin_inactive AS `Inactive`', P1, P2, P3, P4) //

-- Decimals of percentages, amounts, quantities and prices: of the functional currency (P1 'DEC_FUN'), else of currency P2.
CREATE PROCEDURE DORVOLIO_PRO_LOAD_CUR_RATE_DEC(IN P1 VARCHAR(20), IN P2 VARCHAR(10))
  SELECT int_per, int_amt, int_qty, int_price FROM dorvolio_mt_cur
  WHERE var_id = IF(P1 = 'DEC_FUN', (SELECT var_name FROM dorvolio_sys_config WHERE var_id = 'FUN_CUR'), P2) //
DELIMITER ;

-- Positions, price codes, payment methods, locations and payment terms, in the order of their grids.
CREATE TABLE dorvolio_mt_pos (
  var_id VARCHAR(100) NOT NULL PRIMARY KEY,
  var_name VARCHAR(250),
  var_addr VARCHAR(2000),
  var_desc VARCHAR(2000),
  tin_inactive TINYINT(1) NOT NULL DEFAULT 0
);

CREATE TABLE dorvolio_mt_pri_cod (
  var_id VARCHAR(50) NOT NULL PRIMARY KEY,
  var_name VARCHAR(250),
  var_desc VARCHAR(2000),
  tin_reportprice TINYINT(1) NOT NULL DEFAULT 0,
  tin_inactive TINYINT(1) NOT NULL DEFAULT 0
);

CREATE TABLE dorvolio_mt_pmt_meth (
  var_id VARCHAR(100) NOT NULL PRIMARY KEY,
  var_name VARCHAR(250),
  var_desc VARCHAR(2000),
  tin_inactive TINYINT(1) NOT NULL DEFAULT 0
);

CREATE TABLE dorvolio_mt_loc (
  var_id VARCHAR(100) NOT NULL PRIMARY KEY,
  var_name VARCHAR(250),
  var_addr VARCHAR(2000),
  var_desc VARCHAR(2000),
  tin_posloc TINYINT(1) NOT NULL DEFAULT 0,
  tin_inactive TINYINT(1) NOT NULL DEFAULT 0
);

CREATE TABLE dorvolio_mt_pmt_term (
  var_id VARCHAR(100) NOT NULL PRIMARY KEY,
  var_name VARCHAR(250),
  var_type VARCHAR(20) NOT NULL DEFAULT 'Standard',
  int_daydue INT NOT NULL DEFAULT 0,
  dou_disc DOUBLE NOT NULL DEFAULT 0,
  int_daydisc INT NOT NULL DEFAULT 0,
  int_dayminpay INT NOT NULL DEFAULT 0,
  tin_inactive TINYINT(1) NOT NULL DEFAULT 0
);

-- Leasing instalments of a payment term (MT_PMT_TERM_SD).
CREATE TABLE dorvolio_mt_pmt_term_sd (
  var_id VARCHAR(100) NOT NULL,
  int_line INT NOT NULL,
  int_daydue INT NOT NULL DEFAULT 0,
  dou_per DOUBLE NOT NULL DEFAULT 0,
  PRIMARY KEY (var_id, int_line)
);

INSERT INTO dorvolio_user_per_frm VALUES (1, 'MT_POS', 1, 1, 1, 1, 1, 1, 1, 1, 1, 1), (1, 'MT_PRI_COD', 1, 1, 1, 1, 1, 1, 1, 1, 1, 1),
  (1, 'MT_PMT_METH', 1, 1, 1, 1, 1, 1, 1, 1, 1, 1), (1, 'MT_LOC', 1, 1, 1, 1, 1, 1, 1, 1, 1, 1), (1, 'MT_PMT_TERM', 1, 1, 1, 1, 1, 1, 1, 1, 1, 1);

-- Item master (MT_ITE_MAIN): the main item, its variants (an item each, with the option values it
-- has), its specific and package lines and its pictures; the options and their values, the
-- category levels (sm_typ) and the categories of each level under one of the level above.
CREATE TABLE sm_ite (var_id VARCHAR(50) NOT NULL PRIMARY KEY, var_name VARCHAR(250), var_groupid VARCHAR(50), var_uomid VARCHAR(100),
  tin_inactive TINYINT(1) NOT NULL DEFAULT 0, var_prefix VARCHAR(50), int_cat INT, var_create VARCHAR(50), dat_create DATETIME, var_modify VARCHAR(50), dat_modify DATETIME);
CREATE TABLE sm_ite_det (var_mainid VARCHAR(50) NOT NULL, var_id VARCHAR(50) NOT NULL PRIMARY KEY, var_option VARCHAR(1000),
  tin_inv TINYINT(1) NOT NULL DEFAULT 0, tin_delivery TINYINT(1) NOT NULL DEFAULT 0, dou_min DOUBLE, dou_max DOUBLE);
CREATE TABLE sm_ite_attr (var_mainid VARCHAR(50) NOT NULL, var_id VARCHAR(50) NOT NULL, var_name VARCHAR(100), var_valueid VARCHAR(50), int_line INT NOT NULL AUTO_INCREMENT PRIMARY KEY);
CREATE TABLE sm_ite_spec (var_mainid VARCHAR(50) NOT NULL, var_key VARCHAR(250), var_value VARCHAR(1000), var_type VARCHAR(20), int_line INT NOT NULL AUTO_INCREMENT PRIMARY KEY);
CREATE TABLE sm_ite_thumb (var_mainid VARCHAR(50) NOT NULL, int_line INT NOT NULL, var_file VARCHAR(250), PRIMARY KEY (var_mainid, int_line));
CREATE TABLE sm_opt (tin_id TINYINT NOT NULL PRIMARY KEY, var_name VARCHAR(100));
CREATE TABLE sm_opt_val (int_id INT NOT NULL PRIMARY KEY, tin_opt TINYINT NOT NULL, var_name VARCHAR(100));
CREATE TABLE sm_typ (tin_id TINYINT NOT NULL PRIMARY KEY, var_name VARCHAR(100), tin_level TINYINT NOT NULL);
CREATE TABLE sm_cat (int_id INT NOT NULL PRIMARY KEY, tin_typ TINYINT NOT NULL, int_parent INT NOT NULL DEFAULT 0, var_name VARCHAR(100));
CREATE TABLE dorvolio_mt_ite_gro (var_id VARCHAR(50) NOT NULL PRIMARY KEY, var_name VARCHAR(250), tin_inactive TINYINT(1) NOT NULL DEFAULT 0);
-- Read by the item import's adapters besides the items.
CREATE TABLE dorvolio_mt_acc_set (var_type VARCHAR(50), var_groupid VARCHAR(50), var_subgroupid VARCHAR(50));
CREATE TABLE dorvolio_mt_ite_ass (var_id VARCHAR(50), var_itemid VARCHAR(50), var_uomid_ass VARCHAR(100), var_uomid VARCHAR(100));
INSERT INTO sm_opt VALUES (1, 'Color'), (2, 'Size');
INSERT INTO sm_opt_val VALUES (1, 1, 'Red'), (2, 1, 'Blue'), (3, 2, 'S'), (4, 2, 'M'), (5, 2, 'L');
INSERT INTO sm_typ VALUES (1, 'Category', 1), (2, 'Sub-category', 2);
INSERT INTO sm_cat VALUES (1, 1, 0, 'Clothing'), (2, 2, 1, 'Shirts'), (3, 2, 1, 'Trousers'), (4, 1, 0, 'Food');
INSERT INTO dorvolio_sys_config VALUES ('DEFAULTCURRENCY', 'USD'), ('DEFAULTPRICECODE', 'RETAIL');
INSERT INTO dorvolio_sys_module (var_modid, int_sort, var_group, var_name, tin_per1, tin_per2, tin_per3, tin_per8, tin_per9) VALUES ('MT_ITE_MAIN', 9, 'Master Tables', 'Item', 1, 1, 1, 1, 1);
INSERT INTO dorvolio_user_per_frm VALUES (1, 'MT_ITE_MAIN', 1, 1, 1, 1, 1, 1, 1, 1, 1, 1);

DELIMITER //
-- The values of option P1: the option, the value's id and name.
CREATE PROCEDURE DORVOLIO_PRO_MT_ITE_OPT_LOAD_CMB(IN P1 INT)
  SELECT tin_opt, int_id, var_name FROM sm_opt_val WHERE tin_opt = P1 ORDER BY int_id //
CREATE PROCEDURE DORVOLIO_PRO_DIALOG_SM_ITE(IN P1 VARCHAR(100), IN P2 VARCHAR(10), IN P3 INT, IN P4 INT)
  CALL DORVOLIO_PRO_PAGE('sm_ite', 'var_id AS `Item No`, var_name AS `Item Name`, var_groupid AS `Item Group`', P1, P2, P3, P4) //
CREATE PROCEDURE DORVOLIO_PRO_DIALOG_MT_ITE_GRO(IN P1 VARCHAR(100), IN P2 VARCHAR(10), IN P3 INT, IN P4 INT)
  CALL DORVOLIO_PRO_PAGE('dorvolio_mt_ite_gro', 'var_id AS `Item Group`, var_name AS `Description`', P1, P2, P3, P4) //
-- Main item P1: its variants in the grid's column order (the price of the default price code and
-- currency), their specific and package lines, their pictures, the item's pictures.
CREATE PROCEDURE DORVOLIO_PRO_LOAD_MT_ITE(IN P1 VARCHAR(50))
BEGIN
  SELECT NULL, (SELECT GROUP_CONCAT(A.var_valueid ORDER BY A.int_line SEPARATOR ',') FROM sm_ite_attr A WHERE A.var_id = D.var_id),
    D.var_option, D.tin_inv, I.var_barcode, I.var_code, P.dou_price, D.tin_delivery, D.dou_min, D.dou_max, D.var_id, NULL
  FROM sm_ite_det D LEFT JOIN dorvolio_mt_ite I ON I.var_id = D.var_id
    LEFT JOIN dorvolio_mt_ite_pri P ON P.var_id = D.var_id AND P.var_uomid = I.var_uomid
      AND P.var_pricecode = (SELECT var_name FROM dorvolio_sys_config WHERE var_id = 'DEFAULTPRICECODE')
      AND P.var_cur = (SELECT var_name FROM dorvolio_sys_config WHERE var_id = 'DEFAULTCURRENCY')
  WHERE D.var_mainid = P1 ORDER BY D.var_id;
  SELECT var_key, var_value, var_type FROM sm_ite_spec WHERE var_mainid = P1 ORDER BY int_line;
  SELECT I.var_img FROM sm_ite_det D LEFT JOIN dorvolio_mt_ite I ON I.var_id = D.var_id WHERE D.var_mainid = P1 ORDER BY D.var_id;
  SELECT var_file FROM sm_ite_thumb WHERE var_mainid = P1 ORDER BY int_line;
END //
DELIMITER ;
