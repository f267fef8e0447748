-- Report options (Rep1): print templates of a module (var_desc holds the options joined by |,
-- tin_per whether the user may change them) and their signature lines; line 0 is the default.
CREATE TABLE dorvolio_sys_pro_pri_2 (
  var_modid VARCHAR(50) NOT NULL,
  int_line INT NOT NULL,
  var_name VARCHAR(100) NOT NULL,
  var_desc VARCHAR(2000),
  tin_per TINYINT NOT NULL DEFAULT 0,
  PRIMARY KEY (var_modid, int_line)
);

CREATE TABLE dorvolio_sys_sign (
  var_id VARCHAR(50) NOT NULL,
  int_line INT NOT NULL,
  int_sortor INT NOT NULL,
  var_desc1 VARCHAR(250),
  var_desc2 VARCHAR(250),
  var_empid VARCHAR(50),
  tin_display TINYINT(1) NOT NULL DEFAULT 1,
  tin_per1 TINYINT(1) NOT NULL DEFAULT 0,
  tin_per2 TINYINT(1) NOT NULL DEFAULT 0,
  tin_per3 TINYINT(1) NOT NULL DEFAULT 0,
  PRIMARY KEY (var_id, int_line, int_sortor)
);

INSERT INTO dorvolio_sys_sign (var_id, int_line, int_sortor, var_desc1, var_desc2) VALUES
  ('AR-SM', 0, 1, 'Prepared by', ''), ('AR-SM', 0, 2, 'Received by', ''),
  ('AR-CS', 0, 1, 'Prepared by', ''), ('JC-JOB', 0, 1, 'Prepared by', ''),
  ('AP-PY', 0, 1, 'Prepared by', ''), ('AR-PY', 0, 1, 'Received by', '');

-- The default print template of each module (line 0, as its signature lines): the standard
-- report, the first paper, header, type and numbering, options the user may change.
INSERT INTO dorvolio_sys_pro_pri_2 VALUES ('AR-CS', 0, 'Default', '0|0|1|0|0|0|1|0||-1', 1),
  ('JC-JOB', 0, 'Default', '0|0|0|0|0|0|0|0||-1', 1), ('JC-JOB-TEM', 0, 'Default', '0|0|0|0|0|0|0|0||-1', 1),
  ('AP-PY', 0, 'Default', '0|0|0|0|0|0|0|0|0|0||-1', 1), ('AR-SM', 0, 'Default', '0|0|0|0|0|0|0||-1', 1);

-- A client's own report files (File/RPT/CUSTOM/var_id) for a module.
CREATE TABLE dorvolio_sys_custom_rep (
  var_id VARCHAR(100) NOT NULL,
  var_name VARCHAR(100),
  int_line INT NOT NULL DEFAULT 0,
  var_cusid VARCHAR(50) NOT NULL,
  var_modid VARCHAR(50) NOT NULL,
  PRIMARY KEY (var_cusid, var_modid, var_id)
);

-- The signature grid (GridProperty SIGNATURE/RPT).
INSERT INTO dorvolio_sys_grid VALUES
  ('SIGNATURE', 'RPT', 1, 'Display', 'CHECK', 60, 0, 0, 0), ('SIGNATURE', 'RPT', 2, 'Description 1', 'TEXT', 150, 0, 0, 0),
  ('SIGNATURE', 'RPT', 3, 'Description 2', 'TEXT', 150, 0, 0, 0), ('SIGNATURE', 'RPT', 4, 'Employee ID', 'TEXT', 100, 0, 0, 1),
  ('SIGNATURE', 'RPT', 5, 'Signature', 'CHECK', 70, 0, 0, 0), ('SIGNATURE', 'RPT', 6, 'Date', 'CHECK', 60, 0, 0, 0),
  ('SIGNATURE', 'RPT', 7, 'Stamp', 'CHECK', 60, 0, 0, 0), ('SIGNATURE', 'RPT', 8, 'int_line', 'INTEGER', 0, 0, 1, 0);

INSERT INTO dorvolio_sys_type VALUES ('POST', 'DATE_RANGE', 1, 'Today'), ('POST', 'DATE_RANGE', 2, 'This Month'),
  ('POST', 'DATE_RANGE', 3, 'Last Month'), ('POST', 'DATE_RANGE', 4, 'This Year'), ('POST', 'DATE_RANGE', 5, 'Last Year'),
  ('POST', 'DATE_RANGE', 6, 'Custom');

-- Employees, as far as the signature lines pick them.
CREATE TABLE dorvolio_mt_emp (
  var_id VARCHAR(50) NOT NULL PRIMARY KEY,
  var_name VARCHAR(250),
  tin_inactive TINYINT(1) NOT NULL DEFAULT 0
);

-- Shipments, as far as their print reads them.
CREATE TABLE dorvolio_ar_sm (
  var_id VARCHAR(50) NOT NULL PRIMARY KEY,
  var_cusid VARCHAR(50),
  dat_date DATE,
  var_status VARCHAR(20),
  tin_inactive TINYINT(1) NOT NULL DEFAULT 0
);

-- Customers, as far as their statement reads them.
CREATE TABLE dorvolio_mt_cus (
  var_id VARCHAR(50) NOT NULL PRIMARY KEY,
  var_name VARCHAR(250),
  tin_inactive TINYINT(1) NOT NULL DEFAULT 0
);

DELIMITER //
-- The print templates of module P1 (P2 the role, P3 the user, P4 the form's mode), each may be
-- picked, tin_per2 whether its options may be changed, the first the default; then the signature
-- lines of every template of the module.
CREATE PROCEDURE DORVOLIO_PRO_LOAD_FL_USER_PRO_PRI_1(IN P1 VARCHAR(50), IN P2 VARCHAR(50), IN P3 VARCHAR(50), IN P4 VARCHAR(50))
BEGIN
  SELECT int_line, var_name, var_desc, 1 AS tin_per1, tin_per AS tin_per2,
    int_line = (SELECT MIN(int_line) FROM dorvolio_sys_pro_pri_2 WHERE var_modid = P1) AS tin_focus
  FROM dorvolio_sys_pro_pri_2 WHERE var_modid = P1 ORDER BY int_line;
  SELECT tin_display, var_desc1, var_desc2, var_empid, tin_per1, tin_per2, tin_per3, int_line
  FROM dorvolio_sys_sign WHERE var_id = P1 ORDER BY int_line, int_sortor;
END //
CREATE PROCEDURE DORVOLIO_PRO_DIALOG_MT_EMP(IN P1 VARCHAR(100), IN P2 VARCHAR(10), IN P3 INT, IN P4 INT)
  CALL DORVOLIO_PRO_PAGE('dorvolio_mt_emp', 'var_id AS `Employee ID`, var_name AS `Employee Name`', P1, P2, P3, P4) //
CREATE PROCEDURE DORVOLIO_PRO_DIALOG_MT_CUS(IN P1 VARCHAR(100), IN P2 VARCHAR(10), IN P3 INT, IN P4 INT)
  CALL DORVOLIO_PRO_PAGE('dorvolio_mt_cus', 'var_id AS `Customer ID`, var_name AS `Customer Name`', P1, P2, P3, P4) //
CREATE PROCEDURE DORVOLIO_PRO_DIALOG_AP_PY(IN P1 VARCHAR(100), IN P2 VARCHAR(10), IN P3 INT, IN P4 INT)
  CALL DORVOLIO_PRO_PAGE('dorvolio_ap_py', 'var_id AS `Payment No`, var_type AS `Type`, var_cur AS `Currency`, var_status AS `Status`', P1, P2, P3, P4) //
CREATE PROCEDURE DORVOLIO_PRO_DIALOG_AR_SM(IN P1 VARCHAR(100), IN P2 VARCHAR(10), IN P3 INT, IN P4 INT)
  CALL DORVOLIO_PRO_PAGE('dorvolio_ar_sm', 'var_id AS `Shipment No`, var_cusid AS `Customer ID`, dat_date AS `Date`, var_status AS `Status`', P1, P2, P3, P4) //
DELIMITER ;
