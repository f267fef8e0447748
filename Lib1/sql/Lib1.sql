-- Purchase documents (Lib1): the lines of purchase / receive inventory documents, purchase requests
-- and their lines (with the discount, VAT and WHT lines TXD, TXV, TXW), purchase returns and debit
-- notes; vendors and carriers.
CREATE TABLE dorvolio_ap_in_det (var_id VARCHAR(50) NOT NULL, int_line INT NOT NULL, tin_serv TINYINT(1) NOT NULL DEFAULT 0, var_itemid VARCHAR(50),
  var_accid VARCHAR(50), var_desc VARCHAR(2000), var_locid VARCHAR(50), var_uomid VARCHAR(100), dou_qty DOUBLE, dou_price DOUBLE, dou_total DOUBLE,
  dou_discper DOUBLE, dou_afterdisc DOUBLE, dou_amount DOUBLE, PRIMARY KEY (var_id, int_line));
CREATE TABLE dorvolio_ap_pr (var_id VARCHAR(50) NOT NULL PRIMARY KEY, var_type VARCHAR(50), var_empid VARCHAR(50), var_claid VARCHAR(50), dat_date DATE,
  dou_rate DOUBLE NOT NULL DEFAULT 1, dou_disc DOUBLE NOT NULL DEFAULT 0, dou_vat DOUBLE NOT NULL DEFAULT 0, dou_wht DOUBLE NOT NULL DEFAULT 0,
  tin_inactive TINYINT(1) NOT NULL DEFAULT 0, var_create VARCHAR(50), dat_create DATETIME, var_modify VARCHAR(50), dat_modify DATETIME);
CREATE TABLE dorvolio_ap_pr_det (var_id VARCHAR(50) NOT NULL, int_line INT NOT NULL, int_poline INT, var_type VARCHAR(10), var_venid VARCHAR(50),
  var_itemid VARCHAR(50), var_accid VARCHAR(50), var_locid VARCHAR(50), var_uomid VARCHAR(100), var_claid VARCHAR(50), dou_orderqty DOUBLE, dou_orderfoc DOUBLE,
  dou_price DOUBLE, dou_amount DOUBLE, dou_funsub DOUBLE, dou_fundisdol DOUBLE, dou_funnet DOUBLE, dou_funtaxdol DOUBLE, dou_funtaxdol1 DOUBLE,
  PRIMARY KEY (var_id, int_line));
CREATE TABLE dorvolio_ap_ret (var_id VARCHAR(50) NOT NULL PRIMARY KEY, var_venid VARCHAR(50), dat_date DATE, var_ref VARCHAR(100), var_cur VARCHAR(10),
  dou_rate DOUBLE NOT NULL DEFAULT 1, dou_net DOUBLE NOT NULL DEFAULT 0, var_desc VARCHAR(2000), var_status VARCHAR(20), tin_inactive TINYINT(1) NOT NULL DEFAULT 0);
CREATE TABLE dorvolio_ap_dn LIKE dorvolio_ap_ret;
CREATE TABLE dorvolio_mt_ven (var_id VARCHAR(50) NOT NULL PRIMARY KEY, var_name VARCHAR(250), var_termid VARCHAR(50), var_cur VARCHAR(10),
  tin_inactive TINYINT(1) NOT NULL DEFAULT 0);
CREATE TABLE dorvolio_cb_car (var_id VARCHAR(50) NOT NULL PRIMARY KEY, var_name VARCHAR(250), tin_inactive TINYINT(1) NOT NULL DEFAULT 0);

-- Tax rates of purchases (percent), and whether they fall on the amounts before the discount.
INSERT INTO dorvolio_sys_config VALUES ('VAT_RATE', '10'), ('WHT_RATE', '15'), ('TAX_BF_DISC', 'FALSE');
INSERT INTO dorvolio_sys_module (var_modid, int_sort, var_group, var_name, tin_per1, tin_per2, tin_per3, tin_per4, tin_per7, tin_per8, tin_per9) VALUES
  ('AP_IN', 40, 'Purchases', 'Purchase / Receive Inventory', 1, 1, 1, 1, 1, 1, 1), ('AP_PR', 41, 'Purchases', 'Purchase Request', 1, 1, 0, 0, 0, 0, 0),
  ('AP_RET', 42, 'Purchases', 'Purchase Return', 0, 1, 0, 0, 0, 0, 0), ('AP_DN', 43, 'Purchases', 'Debit Note', 0, 1, 0, 0, 0, 0, 0),
  ('AP_PY', 44, 'Purchases', 'Payment', 0, 1, 0, 0, 0, 0, 0);
INSERT INTO dorvolio_user_per_frm SELECT 1, var_modid, 1, 1, 1, 1, 1, 1, 1, 1, 1, 1 FROM dorvolio_sys_module WHERE var_group = 'Purchases';

-- The lines of a document of each type (GridProperty AP-IN and the type).
INSERT INTO dorvolio_sys_grid VALUES
  ('AP-IN', 'Purchase Inventory', 1, 'Service', 'CHECK', 50, 0, 0, 0), ('AP-IN', 'Purchase Inventory', 2, 'Item ID', 'TEXT', 90, 0, 0, 0),
  ('AP-IN', 'Purchase Inventory', 3, 'Description', 'TEXT', 180, 0, 0, 0), ('AP-IN', 'Purchase Inventory', 4, 'Location', 'TEXT', 80, 0, 0, 0),
  ('AP-IN', 'Purchase Inventory', 5, 'UOM', 'TEXT', 60, 0, 0, 0), ('AP-IN', 'Purchase Inventory', 6, 'Qty', 'DOUBLE', 70, 2, 0, 0),
  ('AP-IN', 'Purchase Inventory', 7, 'Price', 'DOUBLE', 80, 2, 0, 0), ('AP-IN', 'Purchase Inventory', 8, 'Total', 'DOUBLE', 90, 2, 1, 0),
  ('AP-IN', 'Purchase Inventory', 9, 'Disc %', 'DOUBLE', 60, 2, 0, 0), ('AP-IN', 'Purchase Inventory', 10, 'After Disc', 'DOUBLE', 90, 2, 1, 0),
  ('AP-IN', 'Apply to GL Account', 1, 'Service', 'CHECK', 50, 0, 0, 0), ('AP-IN', 'Apply to GL Account', 2, 'Account', 'TEXT', 100, 0, 0, 0),
  ('AP-IN', 'Apply to GL Account', 3, 'Description', 'TEXT', 300, 0, 0, 0), ('AP-IN', 'Apply to GL Account', 4, 'Amount', 'DOUBLE', 100, 2, 0, 0);
INSERT INTO dorvolio_sys_grid SELECT var_key, 'Additional Costing', int_line, var_name, var_type, int_width, int_dec, tin_readonly, tin_button
  FROM dorvolio_sys_grid WHERE var_key = 'AP-IN' AND var_caption = 'Purchase Inventory';

DELIMITER //
CREATE PROCEDURE DORVOLIO_PRO_DIALOG_AP_IN(IN P1 VARCHAR(100), IN P2 VARCHAR(10), IN P3 INT, IN P4 INT)
  CALL DORVOLIO_PRO_PAGE('dorvolio_ap_in', 'var_id AS `Entry No`, var_type AS `Type`, var_venid AS `Vendor`, var_status AS `Status`', P1, P2, P3, P4) //
CREATE PROCEDURE DORVOLIO_PRO_DIALOG_AP_PR(IN P1 VARCHAR(100), IN P2 VARCHAR(10), IN P3 INT, IN P4 INT)
  CALL DORVOLIO_PRO_PAGE('dorvolio_ap_pr', 'var_id AS `Entry No`, var_type AS `Type`, var_empid AS `Employee`', P1, P2, P3, P4) //
CREATE PROCEDURE DORVOLIO_PRO_DIALOG_CB_CAR(IN P1 VARCHAR(100), IN P2 VARCHAR(10), IN P3 INT, IN P4 INT)
  CALL DORVOLIO_PRO_PAGE('dorvolio_cb_car', 'var_id AS `Carrier ID`, var_name AS `Carrier Name`', P1, P2, P3, P4) //
-- Vendor lookup: its payment term and currency come with it.
CREATE PROCEDURE DORVOLIO_PRO_DIALOG_MT_VEN(IN P1 VARCHAR(100), IN P2 VARCHAR(10), IN P3 INT, IN P4 INT)
  CALL DORVOLIO_PRO_PAGE('dorvolio_mt_ven', 'var_id AS `Vendor ID`, var_name AS `Vendor Name`, var_termid AS `Payment Term`, var_cur AS `Currency`', P1, P2, P3, P4) //
-- The payments that apply purchase document P1.
CREATE PROCEDURE DORVOLIO_PRO_DIALOG_AP_IN_PAY(IN P1 VARCHAR(100))
  SELECT A.var_id AS `Payment No`, P.dat_date AS `Date`, A.dou_app AS `Applied` FROM dorvolio_ap_py_app A LEFT JOIN dorvolio_ap_py P ON P.var_id = A.var_id
  WHERE A.var_num = P1 ORDER BY A.var_id //
-- The lines of purchase document P1 in the grid's column order of its type P2.
CREATE PROCEDURE DORVOLIO_PRO_LOAD_AP_IN(IN P1 VARCHAR(50), IN P2 VARCHAR(50))
BEGIN
  IF P2 = 'Apply to GL Account' THEN
    SELECT tin_serv, var_accid, var_desc, dou_amount FROM dorvolio_ap_in_det WHERE var_id = P1 ORDER BY int_line;
  ELSE
    SELECT tin_serv, var_itemid, var_desc, var_locid, var_uomid, dou_qty, dou_price, dou_total, dou_discper, dou_afterdisc FROM dorvolio_ap_in_det WHERE var_id = P1 ORDER BY int_line;
  END IF;
END //
-- The purchase returns, debit notes or prepayments (P1) of vendor P2 that refund P3 may apply, in
-- the grid's column order (open amount and balance: the amount less what payments applied of it);
-- then what P3 applies.
CREATE PROCEDURE DORVOLIO_PRO_LOAD_AP_RF(IN P1 VARCHAR(50), IN P2 VARCHAR(50), IN P3 VARCHAR(50))
BEGIN
  SELECT D.var_id, D.dat_date, D.var_ref, D.var_cur, D.dou_rate, D.dou_net, D.dou_net - COALESCE(A.app, 0), D.dou_net - COALESCE(A.app, 0), 0, 0, D.var_desc, NULL
  FROM (SELECT 'Purchase Return' AS kind, var_id, var_venid, dat_date, var_ref, var_cur, dou_rate, dou_net, var_desc FROM dorvolio_ap_ret
        UNION ALL SELECT 'Debit Note', var_id, var_venid, dat_date, var_ref, var_cur, dou_rate, dou_net, var_desc FROM dorvolio_ap_dn
        UNION ALL SELECT 'Prepayment', var_id, var_venid, dat_date, var_ref, var_cur, dou_rate, dou_net, var_desc FROM dorvolio_ap_py WHERE var_type = 'Prepayment') D
    LEFT JOIN (SELECT var_doctype, var_docid, SUM(dou_app) AS app FROM dorvolio_ap_py_app GROUP BY var_doctype, var_docid) A ON A.var_doctype = D.kind AND A.var_docid = D.var_id
  WHERE D.kind = P1 AND D.var_venid = P2 ORDER BY D.dat_date, D.var_id;
  SELECT var_id, var_num, var_docid, dou_app FROM dorvolio_ap_py_app WHERE var_id = P3;
END //
DELIMITER ;
