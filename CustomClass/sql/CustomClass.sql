-- Shared system tables: grid layouts (GridProperty), users, roles and form rights (MyPermission).

CREATE TABLE dorvolio_sys_grid (
  var_key VARCHAR(50) NOT NULL,
  var_caption VARCHAR(100) NOT NULL DEFAULT '',
  int_line INT NOT NULL,
  var_name VARCHAR(100) NOT NULL,
  var_type VARCHAR(20) NOT NULL DEFAULT 'TEXT',
  int_width INT NOT NULL DEFAULT 100,
  int_dec INT NOT NULL DEFAULT 0,
  tin_readonly TINYINT NOT NULL DEFAULT 0,
  tin_button TINYINT NOT NULL DEFAULT 0,
  PRIMARY KEY (var_key, var_caption, int_line)
);

CREATE TABLE dorvolio_sys_role (
  int_id INT NOT NULL PRIMARY KEY,
  var_name VARCHAR(100) NOT NULL,
  var_desc VARCHAR(255),
  tin_inactive TINYINT NOT NULL DEFAULT 0
);

CREATE TABLE dorvolio_sys_user (
  var_id VARCHAR(50) NOT NULL PRIMARY KEY,
  var_name VARCHAR(100),
  int_roleid INT NOT NULL
);

-- One row per role and form; tin_per<n> is the right of CustomModule.Permission value n.
CREATE TABLE dorvolio_user_per_frm (
  int_id INT NOT NULL,
  var_modid VARCHAR(50) NOT NULL,
  tin_per1 TINYINT NOT NULL DEFAULT 0, tin_per2 TINYINT NOT NULL DEFAULT 0,
  tin_per3 TINYINT NOT NULL DEFAULT 0, tin_per4 TINYINT NOT NULL DEFAULT 0,
  tin_per5 TINYINT NOT NULL DEFAULT 0, tin_per6 TINYINT NOT NULL DEFAULT 0,
  tin_per7 TINYINT NOT NULL DEFAULT 0, tin_per8 TINYINT NOT NULL DEFAULT 0,
  tin_per9 TINYINT NOT NULL DEFAULT 0, tin_per10 TINYINT NOT NULL DEFAULT 0,
  PRIMARY KEY (int_id, var_modid)
);

-- Rights of a role on a report and on the other actions (FL_USER_PER).
CREATE TABLE dorvolio_user_per_rep (
  int_id INT NOT NULL,
  var_repid VARCHAR(50) NOT NULL,
  tin_per TINYINT NOT NULL DEFAULT 0,
  PRIMARY KEY (int_id, var_repid)
);

CREATE TABLE dorvolio_user_per_oth (
  int_id INT NOT NULL,
  var_othid VARCHAR(50) NOT NULL,
  tin_per TINYINT NOT NULL DEFAULT 0,
  PRIMARY KEY (int_id, var_othid)
);

-- What the role editor lists: the forms (each part adds its own; tin_per<n> 1 where right n
-- applies), the reports and the other actions. var_client names a client's own module.
CREATE TABLE dorvolio_sys_module (
  var_modid VARCHAR(50) NOT NULL PRIMARY KEY,
  int_sort INT NOT NULL DEFAULT 0,
  var_group VARCHAR(50),
  var_name VARCHAR(100),
  var_client VARCHAR(50) NOT NULL DEFAULT '',
  tin_per1 TINYINT NOT NULL DEFAULT 0, tin_per2 TINYINT NOT NULL DEFAULT 0,
  tin_per3 TINYINT NOT NULL DEFAULT 0, tin_per4 TINYINT NOT NULL DEFAULT 0,
  tin_per5 TINYINT NOT NULL DEFAULT 0, tin_per6 TINYINT NOT NULL DEFAULT 0,
  tin_per7 TINYINT NOT NULL DEFAULT 0, tin_per8 TINYINT NOT NULL DEFAULT 0,
  tin_per9 TINYINT NOT NULL DEFAULT 0, tin_per10 TINYINT NOT NULL DEFAULT 0
);

CREATE TABLE dorvolio_sys_report (
  var_repid VARCHAR(50) NOT NULL PRIMARY KEY,
  int_sort INT NOT NULL DEFAULT 0,
  var_group VARCHAR(50),
  var_name VARCHAR(100)
);

INSERT INTO dorvolio_sys_report VALUES ('REP_CUS_STATEMENT', 1, 'Sales', 'Customer Statement'), ('REP_JOB', 2, 'Job', 'Job Card'),
  ('REP_PMT_VOUCHER', 3, 'Purchase', 'Payment Voucher'), ('REP_SHIPMENT', 4, 'Sales', 'Shipment');

CREATE TABLE dorvolio_sys_other (
  var_othid VARCHAR(50) NOT NULL PRIMARY KEY,
  var_name VARCHAR(100)
);

INSERT INTO dorvolio_sys_other VALUES ('HIDE_COST', 'Hide the cost on purchase documents'), ('BACK_DATE', 'Enter documents with an earlier date');

INSERT INTO dorvolio_sys_role VALUES (1, 'Administrator', 'Allowed everything', 0);
INSERT INTO dorvolio_sys_user VALUES ('ADMIN', 'Administrator', 1);

-- The log (MyLog): who did which action to which record of a module, and when.
CREATE TABLE dorvolio_sys_log (
  int_id INT NOT NULL AUTO_INCREMENT PRIMARY KEY,
  var_modid VARCHAR(50) NOT NULL,
  var_action VARCHAR(20) NOT NULL,
  var_num TEXT,
  var_user VARCHAR(50),
  dat_log DATETIME NOT NULL DEFAULT CURRENT_TIMESTAMP
);

-- The values of a form's lists (LoadSysType): var_type of the form var_modid, in int_sort order.
CREATE TABLE dorvolio_sys_type (
  var_modid VARCHAR(50) NOT NULL,
  var_type VARCHAR(50) NOT NULL,
  int_sort INT NOT NULL DEFAULT 0,
  var_name VARCHAR(100) NOT NULL,
  PRIMARY KEY (var_modid, var_type, var_name)
);

-- Settings of the system, a value by id (FUN_CUR: the functional currency).
CREATE TABLE dorvolio_sys_config (
  var_id VARCHAR(50) NOT NULL PRIMARY KEY,
  var_name VARCHAR(250)
);

INSERT INTO dorvolio_sys_config VALUES ('FUN_CUR', 'USD');

DELIMITER //
-- A page of a list (Pagination_GridView): columns C of table T (code var_id, flag tin_inactive)
-- whose code holds P1, only the active ones when P2 is 'TRUE', page P3 (past the last gives the
-- last) of P4 rows by code, every row when P4 is NULL (a lookup); then the record count, the page
-- shown and the page count.
CREATE PROCEDURE DORVOLIO_PRO_PAGE(IN T VARCHAR(64), IN C VARCHAR(1000), IN P1 VARCHAR(100), IN P2 VARCHAR(10), IN P3 INT, IN P4 INT)
BEGIN
  SET @w = CONCAT(' FROM ', T, ' WHERE var_id LIKE CONCAT(''%'', ?, ''%'') AND (? <> ''TRUE'' OR tin_inactive = 0)');
  SET @p1 = COALESCE(P1, ''), @p2 = COALESCE(P2, '');
  SET @s = CONCAT('SELECT COUNT(*) INTO @total', @w);
  PREPARE st FROM @s;
  EXECUTE st USING @p1, @p2;
  SET @rows = COALESCE(P4, 2147483647);
  SET @pages = GREATEST(CEIL(@total / @rows), 1);
  SET @page = LEAST(GREATEST(COALESCE(P3, 1), 1), @pages);
  SET @skip = (@page - 1) * @rows;
  SET @s = CONCAT('SELECT ', C, @w, ' ORDER BY var_id LIMIT ?, ?');
  PREPARE st FROM @s;
  EXECUTE st USING @p1, @p2, @skip, @rows;
  DEALLOCATE PREPARE st;
  SELECT @total, @page, @pages;
END //
DELIMITER ;

DELIMITER //
-- The rights of role P1 (0: none yet) for the role editor: forms (ten rights), reports, other
-- actions, then which rights apply to each form. P2 the client, whose own modules are listed too.
CREATE PROCEDURE DORVOLIO_PRO_LOAD_FL_USER_PER(IN P1 INT, IN P2 VARCHAR(50))
BEGIN
  SELECT m.var_modid, m.int_sort AS `No`, m.var_group AS `Module`, m.var_name AS `Form`,
    COALESCE(p.tin_per1, 0) AS `Add`, COALESCE(p.tin_per2, 0) AS `Edit`, COALESCE(p.tin_per3, 0) AS `Delete`,
    COALESCE(p.tin_per4, 0) AS `Print`, COALESCE(p.tin_per5, 0) AS `Save`, COALESCE(p.tin_per6, 0) AS `Void`,
    COALESCE(p.tin_per7, 0) AS `Post/Unpost`, COALESCE(p.tin_per8, 0) AS `Import`, COALESCE(p.tin_per9, 0) AS `Export`,
    COALESCE(p.tin_per10, 0) AS `Preview`
  FROM dorvolio_sys_module m LEFT JOIN dorvolio_user_per_frm p ON p.var_modid = m.var_modid AND p.int_id = P1
  WHERE m.var_client IN ('', COALESCE(P2, '')) ORDER BY m.int_sort, m.var_modid;
  SELECT r.var_repid, r.int_sort AS `No`, r.var_group AS `Module`, r.var_name AS `Report`, COALESCE(p.tin_per, 0) AS `Allow`
  FROM dorvolio_sys_report r LEFT JOIN dorvolio_user_per_rep p ON p.var_repid = r.var_repid AND p.int_id = P1
  ORDER BY r.int_sort;
  SELECT o.var_othid, o.var_name AS `Permission`, COALESCE(p.tin_per, 0) AS `Allow`
  FROM dorvolio_sys_other o LEFT JOIN dorvolio_user_per_oth p ON p.var_othid = o.var_othid AND p.int_id = P1
  ORDER BY o.var_othid;
  SELECT var_modid, tin_per1, tin_per2, tin_per3, tin_per4, tin_per5, tin_per6, tin_per7, tin_per8, tin_per9, tin_per10
  FROM dorvolio_sys_module WHERE var_client IN ('', COALESCE(P2, ''));
END //

-- Role lookup: P1 a part of the name, P2 'TRUE' for active roles only.
CREATE PROCEDURE DORVOLIO_PRO_DIALOG_SYS_ROLE(IN P1 VARCHAR(100), IN P2 VARCHAR(10))
  SELECT int_id AS `Role ID`, var_name AS `Role Name`, var_desc AS `Description`, tin_inactive AS `Inactive`
  FROM dorvolio_sys_role
  WHERE var_name LIKE CONCAT('%', COALESCE(P1, ''), '%') AND (COALESCE(P2, '') <> 'TRUE' OR tin_inactive = 0)
  ORDER BY int_id //
DELIMITER ;

-- Number prefixes (MT_PREFIX): one a module (General), and the prefixes of each document type
-- (var_type), DEFAULT among them.
CREATE TABLE dorvolio_sys_prefix (
  var_modid VARCHAR(50) NOT NULL PRIMARY KEY,
  var_name VARCHAR(100),
  var_prefix VARCHAR(20),
  int_len INT NOT NULL DEFAULT 5,
  int_next INT NOT NULL DEFAULT 1
);

CREATE TABLE dorvolio_sys_prefix_custom (
  var_modid VARCHAR(50) NOT NULL,
  var_name VARCHAR(100),
  var_prefix VARCHAR(20),
  int_len INT NOT NULL DEFAULT 5,
  int_next INT NOT NULL DEFAULT 1,
  var_type VARCHAR(20) NOT NULL,
  PRIMARY KEY (var_modid, var_type)
);

INSERT INTO dorvolio_sys_prefix VALUES ('AP-IN', 'Purchase / Receive Inventory', 'PI', 5, 1), ('AP-PR', 'Purchase Request', 'PR', 5, 1),
  ('AP-RF', 'AP Refund', 'RF', 5, 1), ('JC-JOB', 'Job Card', 'JOB', 5, 1);
INSERT INTO dorvolio_sys_prefix_custom VALUES ('DEFAULT', 'Invoice', 'INV', 5, 1, 'AR-IN'), ('DEFAULT', 'Payment', 'PY', 5, 1, 'AP-PY'),
  ('DEFAULT', 'Receipt', 'RC', 5, 1, 'AR-PY'), ('DEFAULT', 'Journal', 'JE', 5, 1, 'GL-JE'), ('DEFAULT', 'POS Invoice', 'POS', 5, 1, 'AR-POS'),
  ('DEFAULT', 'Item', 'ITE', 5, 1, 'MT-ITE'), ('DEFAULT', 'POS Card', 'CARD', 5, 1, 'POS-CARD'), ('DEFAULT', 'POS Card Transaction', 'CT', 5, 1, 'POS-CARD-TRAN');

-- Documents, as far as the prefix check reads them: a prefix is in use while an open document has it.
CREATE TABLE dorvolio_ar_in (var_id VARCHAR(50) NOT NULL PRIMARY KEY, var_prefix VARCHAR(50), var_status VARCHAR(20), var_cusid VARCHAR(50),
  dat_date DATE, var_ref VARCHAR(100), var_desc VARCHAR(2000), var_cur VARCHAR(10), dou_rate DOUBLE NOT NULL DEFAULT 1, dou_net DOUBLE NOT NULL DEFAULT 0);
-- Purchase / receive inventory documents (Lib1 AP_IN) besides.
CREATE TABLE dorvolio_ap_in (var_id VARCHAR(50) NOT NULL PRIMARY KEY, var_prefix VARCHAR(50), var_status VARCHAR(20), var_venid VARCHAR(50),
  dat_date DATE, var_ref VARCHAR(100), var_desc VARCHAR(2000), var_cur VARCHAR(10), dou_rate DOUBLE NOT NULL DEFAULT 1, dou_net DOUBLE NOT NULL DEFAULT 0,
  var_type VARCHAR(50), var_termid VARCHAR(50), dat_due DATE, var_claid VARCHAR(50), var_carid VARCHAR(50), dou_sub DOUBLE NOT NULL DEFAULT 0,
  dou_vat DOUBLE NOT NULL DEFAULT 0, dou_wht DOUBLE NOT NULL DEFAULT 0, tin_paid TINYINT(1) NOT NULL DEFAULT 0, tin_inactive TINYINT(1) NOT NULL DEFAULT 0,
  var_create VARCHAR(50), dat_create DATETIME, var_modify VARCHAR(50), dat_modify DATETIME);

-- Payments (var_venid for AP, var_cusid for AR), their lines and what each line applies
-- (APP_DOC: tin_paid 2 return, 3 debit/credit note, 4 prepayment applied to invoices).
CREATE TABLE dorvolio_ap_py (var_id VARCHAR(50) NOT NULL PRIMARY KEY, var_prefix VARCHAR(50), var_status VARCHAR(20), var_type VARCHAR(50), var_cur VARCHAR(10),
  tin_inactive TINYINT(1) NOT NULL DEFAULT 0, var_accid VARCHAR(50), var_venid VARCHAR(50), var_claid VARCHAR(50), var_ref VARCHAR(100),
  var_desc VARCHAR(2000), var_pmttype VARCHAR(100), var_pmtref VARCHAR(100), var_create VARCHAR(50), dat_create DATETIME, dat_date DATETIME,
  dou_disc DOUBLE, dou_app DOUBLE, dou_amt DOUBLE, dou_net DOUBLE, tin_paid INT NOT NULL DEFAULT 0, dou_rate DOUBLE, dou_rate1 DOUBLE,
  dou_funapp DOUBLE, dou_fundisc DOUBLE, dou_funamt DOUBLE, dou_funnet DOUBLE, dou_funar DOUBLE, dat_modify DATETIME);
CREATE TABLE dorvolio_ar_py LIKE dorvolio_ap_py;
ALTER TABLE dorvolio_ar_py CHANGE var_venid var_cusid VARCHAR(50);
CREATE TABLE dorvolio_ap_py_det (var_id VARCHAR(50) NOT NULL, int_line INT NOT NULL, var_docid VARCHAR(50), var_claid VARCHAR(50), var_desc VARCHAR(2000),
  dou_disc DOUBLE, dou_app DOUBLE, dou_amt DOUBLE, dou_fundisc DOUBLE, dou_funapp DOUBLE, dou_funamt DOUBLE, PRIMARY KEY (var_id, int_line));
CREATE TABLE dorvolio_ar_py_det LIKE dorvolio_ap_py_det;
CREATE TABLE dorvolio_ap_py_app (var_id VARCHAR(50) NOT NULL, int_line INT NOT NULL, var_num VARCHAR(50), var_doctype VARCHAR(50), var_docid VARCHAR(50),
  var_claid VARCHAR(50), var_desc VARCHAR(2000), dou_app DOUBLE, dou_funapp DOUBLE, PRIMARY KEY (var_id, int_line));
CREATE TABLE dorvolio_ar_py_app LIKE dorvolio_ap_py_app;

-- Accounts and classes, as far as a payment picks them.
CREATE TABLE dorvolio_mt_acc (var_id VARCHAR(50) NOT NULL PRIMARY KEY, var_name VARCHAR(250), tin_inactive TINYINT(1) NOT NULL DEFAULT 0);
CREATE TABLE dorvolio_mt_cla (var_id VARCHAR(50) NOT NULL PRIMARY KEY, var_name VARCHAR(250), tin_inactive TINYINT(1) NOT NULL DEFAULT 0);

-- The applied-payment grid (GridProperty AP-PY, Apply Document).
INSERT INTO dorvolio_sys_grid VALUES
  ('AP-PY', 'Apply Document', 1, 'Document Type', 'TEXT', 110, 0, 1, 0), ('AP-PY', 'Apply Document', 2, 'Document No', 'TEXT', 100, 0, 1, 0),
  ('AP-PY', 'Apply Document', 3, 'Reference', 'TEXT', 90, 0, 1, 0), ('AP-PY', 'Apply Document', 4, 'Date', 'DATE', 90, 0, 1, 0),
  ('AP-PY', 'Apply Document', 5, 'Currency', 'TEXT', 60, 0, 1, 0), ('AP-PY', 'Apply Document', 6, 'Amount', 'DOUBLE', 90, 2, 1, 0),
  ('AP-PY', 'Apply Document', 7, 'Open Amount', 'DOUBLE', 90, 2, 1, 0), ('AP-PY', 'Apply Document', 8, 'Balance', 'DOUBLE', 90, 2, 1, 0),
  ('AP-PY', 'Apply Document', 9, 'Rate', 'DOUBLE', 0, 6, 1, 0), ('AP-PY', 'Apply Document', 10, 'Applied Payment', 'DOUBLE', 100, 2, 0, 0),
  ('AP-PY', 'Apply Document', 11, 'Apply', 'CHECK', 50, 0, 0, 0), ('AP-PY', 'Apply Document', 12, 'Description', 'TEXT', 150, 0, 0, 1);

DELIMITER //
-- The prefixes of every document type: its type (also as Category), the next number's look and its id.
CREATE PROCEDURE DORVOLIO_PRO_SYS_PREFIX_CUSTOM()
  SELECT var_type AS `Type`, CONCAT(COALESCE(var_prefix, ''), LPAD(int_next, int_len, '0')) AS `Format`, var_modid AS `Module Id`, var_type AS `Category`
  FROM dorvolio_sys_prefix_custom ORDER BY var_type, var_modid <> 'DEFAULT', var_modid //

-- The prefix user P1 starts with for document type P2.
CREATE FUNCTION DORVOLIO_FUN_PREFIX_CUSTOM_DEF(P1 VARCHAR(50), P2 VARCHAR(20)) RETURNS VARCHAR(50) READS SQL DATA
  RETURN 'DEFAULT' //

-- The next number of prefix P1 of document type P2; with P3 = 1 it is taken (the next one follows).
CREATE FUNCTION DORVOLIO_FUN_PREFIX_CUSTOM(P1 VARCHAR(50), P2 VARCHAR(20), P3 INT) RETURNS VARCHAR(100) MODIFIES SQL DATA
BEGIN
  DECLARE num VARCHAR(100);
  SELECT CONCAT(COALESCE(var_prefix, ''), LPAD(int_next, int_len, '0')) INTO num FROM dorvolio_sys_prefix_custom WHERE var_modid = P1 AND var_type = P2;
  IF P3 = 1 THEN UPDATE dorvolio_sys_prefix_custom SET int_next = int_next + 1 WHERE var_modid = P1 AND var_type = P2; END IF;
  RETURN num;
END //

-- The next number of module P1's prefix (dorvolio_sys_prefix); with P2 = 1 it is taken.
CREATE FUNCTION DORVOLIO_FUN_PREFIX(P1 VARCHAR(50), P2 INT) RETURNS VARCHAR(100) MODIFIES SQL DATA
BEGIN
  DECLARE num VARCHAR(100);
  SELECT CONCAT(COALESCE(var_prefix, ''), LPAD(int_next, int_len, '0')) INTO num FROM dorvolio_sys_prefix WHERE var_modid = P1;
  IF P2 = 1 THEN UPDATE dorvolio_sys_prefix SET int_next = int_next + 1 WHERE var_modid = P1; END IF;
  RETURN num;
END //

-- The invoices of vendor (P1 AP-...) or customer (else) P2 that payment P3 may apply to: what is
-- open on each besides P3's own lines, and what P3 applies.
CREATE PROCEDURE DORVOLIO_PRO_LOAD_APP_DOC(IN P1 VARCHAR(20), IN P2 VARCHAR(50), IN P3 VARCHAR(50))
BEGIN
  IF P1 LIKE 'AP-%' THEN
    SELECT 'Purchase Invoice' AS `Document Type`, I.var_id AS `Document No`, I.var_ref AS `Reference`, I.dat_date AS `Date`, I.var_cur AS `Currency`,
      I.dou_net AS `Amount`, I.dou_net - COALESCE(O.app, 0) AS `Open Amount`, I.dou_net - COALESCE(O.app, 0) - COALESCE(M.app, 0) AS `Balance`,
      I.dou_rate AS `Rate`, COALESCE(M.app, 0) AS `Applied Payment`, COALESCE(M.app, 0) > 0 AS `Apply`, COALESCE(M.des, I.var_desc) AS `Description`
    FROM dorvolio_ap_in I
      LEFT JOIN (SELECT var_docid, SUM(dou_app) AS app FROM dorvolio_ap_py_det WHERE var_id <> COALESCE(P3, '') GROUP BY var_docid) O ON O.var_docid = I.var_id
      LEFT JOIN (SELECT var_docid, SUM(dou_app) AS app, MAX(var_desc) AS des FROM dorvolio_ap_py_det WHERE var_id = COALESCE(P3, '') GROUP BY var_docid) M ON M.var_docid = I.var_id
    WHERE I.var_venid = P2 AND COALESCE(I.var_status, 'Open') <> 'Deleted' AND (I.dou_net - COALESCE(O.app, 0) > 0 OR M.app IS NOT NULL)
    ORDER BY I.dat_date, I.var_id;
  ELSE
    SELECT 'Sale Invoice' AS `Document Type`, I.var_id AS `Document No`, I.var_ref AS `Reference`, I.dat_date AS `Date`, I.var_cur AS `Currency`,
      I.dou_net AS `Amount`, I.dou_net - COALESCE(O.app, 0) AS `Open Amount`, I.dou_net - COALESCE(O.app, 0) - COALESCE(M.app, 0) AS `Balance`,
      I.dou_rate AS `Rate`, COALESCE(M.app, 0) AS `Applied Payment`, COALESCE(M.app, 0) > 0 AS `Apply`, COALESCE(M.des, I.var_desc) AS `Description`
    FROM dorvolio_ar_in I
      LEFT JOIN (SELECT var_docid, SUM(dou_app) AS app FROM dorvolio_ar_py_det WHERE var_id <> COALESCE(P3, '') GROUP BY var_docid) O ON O.var_docid = I.var_id
      LEFT JOIN (SELECT var_docid, SUM(dou_app) AS app, MAX(var_desc) AS des FROM dorvolio_ar_py_det WHERE var_id = COALESCE(P3, '') GROUP BY var_docid) M ON M.var_docid = I.var_id
    WHERE I.var_cusid = P2 AND COALESCE(I.var_status, 'Open') <> 'Deleted' AND (I.dou_net - COALESCE(O.app, 0) > 0 OR M.app IS NOT NULL)
    ORDER BY I.dat_date, I.var_id;
  END IF;
END //

-- Before the lines of payment P2 (P1 AP-PY or AR-PY) are written again, the invoices it applied that
-- were paid are Posted again; a Posted or Open invoice keeps its status.
CREATE PROCEDURE DORVOLIO_PRO_UPDATE_PMT_STATUS(IN P1 VARCHAR(20), IN P2 VARCHAR(50), IN P3 VARCHAR(50))
BEGIN
  IF P1 = 'AP-PY' THEN
    UPDATE dorvolio_ap_in SET var_status = 'Posted', tin_paid = 0 WHERE var_status = 'Paid' AND var_id IN (SELECT var_docid FROM dorvolio_ap_py_det WHERE var_id = P2);
  ELSE
    UPDATE dorvolio_ar_in SET var_status = 'Posted' WHERE var_status = 'Paid' AND var_id IN (SELECT var_docid FROM dorvolio_ar_py_det WHERE var_id = P2);
  END IF;
END //

CREATE PROCEDURE DORVOLIO_PRO_DIALOG_MT_ACC(IN P1 VARCHAR(100), IN P2 VARCHAR(10), IN P3 INT, IN P4 INT)
  CALL DORVOLIO_PRO_PAGE('dorvolio_mt_acc', 'var_id AS `Account ID`, var_name AS `Account Name`', P1, P2, P3, P4) //
CREATE PROCEDURE DORVOLIO_PRO_DIALOG_MT_CLA(IN P1 VARCHAR(100), IN P2 VARCHAR(10), IN P3 INT, IN P4 INT)
  CALL DORVOLIO_PRO_PAGE('dorvolio_mt_cla', 'var_id AS `Class ID`, var_name AS `Class Name`', P1, P2, P3, P4) //
DELIMITER ;
CREATE TABLE dorvolio_gl_je (var_id VARCHAR(50) NOT NULL PRIMARY KEY, var_prefix VARCHAR(50), var_status VARCHAR(20));

DELIMITER //
-- The prefixes: General, then those of each document type; Number Format is the next number's look.
CREATE PROCEDURE DORVOLIO_PRO_LOAD_MT_PREFIX()
BEGIN
  SELECT var_modid AS `Prefix ID`, var_name AS `Description`, var_prefix AS `Prefix`, int_len AS `Digit Length`,
    int_next AS `Next Number`, CONCAT(COALESCE(var_prefix, ''), LPAD(int_next, int_len, '0')) AS `Number Format`
  FROM dorvolio_sys_prefix ORDER BY var_modid;
  SELECT var_modid AS `Prefix ID`, var_name AS `Description`, var_prefix AS `Prefix`, int_len AS `Digit Length`,
    int_next AS `Next Number`, CONCAT(COALESCE(var_prefix, ''), LPAD(int_next, int_len, '0')) AS `Number Format`, var_type AS `Prefix Type`
  FROM dorvolio_sys_prefix_custom ORDER BY var_type, var_modid <> 'DEFAULT', var_modid;
END //
DELIMITER ;
