-- School set-up: term types, program types, grades, sessions, classrooms and terms. The columns
-- that the forms' grids save come first, in the grid's order; var_create and dat_create are set on
-- insert only.
CREATE TABLE sch_term_type (
  var_id VARCHAR(100) NOT NULL PRIMARY KEY,
  var_name VARCHAR(250),
  var_desc VARCHAR(2000),
  tin_inactive TINYINT(1) NOT NULL DEFAULT 0,
  int_day INT NOT NULL DEFAULT 0,
  int_term INT NOT NULL DEFAULT 0,
  var_period VARCHAR(50),
  var_create VARCHAR(50),
  dat_create DATETIME
);

CREATE TABLE sch_prog_type (
  var_id VARCHAR(100) NOT NULL PRIMARY KEY,
  var_name VARCHAR(250),
  var_desc VARCHAR(2000),
  var_term_type VARCHAR(100),
  tin_inactive TINYINT(1) NOT NULL DEFAULT 0,
  var_create VARCHAR(50),
  dat_create DATETIME
);

CREATE TABLE sch_grade (
  var_id VARCHAR(100) NOT NULL PRIMARY KEY,
  var_name VARCHAR(250),
  var_desc VARCHAR(2000),
  var_prog_type VARCHAR(100),
  tin_inactive TINYINT(1) NOT NULL DEFAULT 0,
  var_create VARCHAR(50),
  dat_create DATETIME
);

CREATE TABLE sch_sess (
  var_id VARCHAR(100) NOT NULL PRIMARY KEY,
  var_name VARCHAR(250),
  var_desc VARCHAR(2000),
  tin_inactive TINYINT(1) NOT NULL DEFAULT 0,
  var_create VARCHAR(50),
  dat_create DATETIME
);

CREATE TABLE sch_class (
  var_id VARCHAR(100) NOT NULL PRIMARY KEY,
  var_name VARCHAR(250),
  var_desc VARCHAR(2000),
  var_prog_type VARCHAR(100),
  var_grade VARCHAR(100),
  var_sess VARCHAR(100),
  tin_inactive TINYINT(1) NOT NULL DEFAULT 0,
  var_create VARCHAR(50),
  dat_create DATETIME
);

CREATE TABLE sch_term (
  var_id VARCHAR(100) NOT NULL PRIMARY KEY,
  var_name VARCHAR(250),
  var_desc VARCHAR(2000),
  var_term_type VARCHAR(100),
  dat_start DATE,
  dat_end DATE,
  dat_acc_start DATE,
  dat_acc_end DATE,
  int_order INT NOT NULL DEFAULT 0,
  tin_inactive TINYINT(1) NOT NULL DEFAULT 0,
  var_create VARCHAR(50),
  dat_create DATETIME
);

INSERT INTO dorvolio_sys_type VALUES ('SCH_TERM_TYPE', 'SCH_PERIOD', 1, 'Daily'), ('SCH_TERM_TYPE', 'SCH_PERIOD', 2, 'Monthly');

INSERT INTO dorvolio_sys_module (var_modid, int_sort, var_group, var_name, tin_per1, tin_per2, tin_per3, tin_per5, tin_per8, tin_per9) VALUES
  ('SCH_CLASS', 30, 'School', 'Classroom', 1, 1, 1, 0, 1, 1), ('SCH_GRADE', 31, 'School', 'Grade', 1, 1, 1, 0, 1, 1),
  ('SCH_PROG_TYPE', 32, 'School', 'Program Type', 1, 1, 1, 0, 1, 1), ('SCH_SESSION', 33, 'School', 'Session', 1, 1, 1, 0, 1, 1),
  ('SCH_TERM', 34, 'School', 'School Term', 1, 0, 1, 1, 1, 1), ('SCH_TERM_TYPE', 35, 'School', 'Term Type', 0, 1, 1, 1, 1, 1),
  ('SCH_ITE_PRI', 36, 'School', 'Item Pricing', 1, 1, 1, 0, 0, 0);
INSERT INTO dorvolio_user_per_frm SELECT 1, var_modid, 1, 1, 1, 1, 1, 1, 1, 1, 1, 1 FROM dorvolio_sys_module WHERE var_group = 'School';

DELIMITER //
-- The lists (paged, see DORVOLIO_PRO_PAGE; P1 a part of the code, P2 'TRUE' active only), also
-- the lookups of the others.
CREATE PROCEDURE DORVOLIO_PRO_SCH_TERM_TYPE(IN P1 VARCHAR(100), IN P2 VARCHAR(10), IN P3 INT, IN P4 INT)
  CALL DORVOLIO_PRO_PAGE('sch_term_type', 'var_id AS `Term Type Code`, var_name AS `Term Type Name`, int_day AS `Number of Day`, int_term AS `Number of Term`, var_desc AS `Description`, var_period AS `Accrue Method`, tin_inactive AS `Inactive`', P1, P2, P3, P4) //
CREATE PROCEDURE DORVOLIO_PRO_SCH_PROG_TYPE(IN P1 VARCHAR(100), IN P2 VARCHAR(10), IN P3 INT, IN P4 INT)
  CALL DORVOLIO_PRO_PAGE('sch_prog_type', 'var_id AS `Program Type Code`, var_name AS `Program Type Name`, var_desc AS `Description`, var_term_type AS `Term Type Code`, tin_inactive AS `Inactive`', P1, P2, P3, P4) //
CREATE PROCEDURE DORVOLIO_PRO_SCH_GRADE(IN P1 VARCHAR(100), IN P2 VARCHAR(10), IN P3 INT, IN P4 INT)
  CALL DORVOLIO_PRO_PAGE('sch_grade', 'var_id AS `Grade Code`, var_name AS `Grade Name`, var_desc AS `Description`, var_prog_type AS `Program Type Code`, tin_inactive AS `Inactive`', P1, P2, P3, P4) //
CREATE PROCEDURE DORVOLIO_PRO_SCH_SESSION(IN P1 VARCHAR(100), IN P2 VARCHAR(10), IN P3 INT, IN P4 INT)
  CALL DORVOLIO_PRO_PAGE('sch_sess', 'var_id AS `Session Code`, var_name AS `Session Name`, var_desc AS `Description`, tin_inactive AS `Inactive`', P1, P2, P3, P4) //
CREATE PROCEDURE DORVOLIO_PRO_SCH_CLASS(IN P1 VARCHAR(100), IN P2 VARCHAR(10), IN P3 INT, IN P4 INT)
  CALL DORVOLIO_PRO_PAGE('sch_class', 'var_id AS `Classroom Code`, var_name AS `Classroom Name`, var_desc AS `Description`, var_prog_type AS `Program Type Code`, var_grade AS `Grade Code`, var_sess AS `Session Code`, tin_inactive AS `Inactive`', P1, P2, P3, P4) //
CREATE PROCEDURE DORVOLIO_PRO_SCH_TERM(IN P1 VARCHAR(100), IN P2 VARCHAR(10), IN P3 INT, IN P4 INT)
  CALL DORVOLIO_PRO_PAGE('sch_term', 'var_id AS `Term Code`, var_name AS `Term Name`, var_desc AS `Description`, var_term_type AS `Term Type Code`, dat_start AS `Start Date`, dat_end AS `End Date`, dat_acc_start AS `Accounting Start Date`, dat_acc_end AS `Accounting End Date`, int_order AS `Sequence`, tin_inactive AS `Inactive`', P1, P2, P3, P4) //

-- Grade lookup of a program type: P1 a part of the code, P2 'TRUE' active only, P3 the program type.
CREATE PROCEDURE DORVOLIO_PRO_SCH_GRADE_PROG_TYPE(IN P1 VARCHAR(100), IN P2 VARCHAR(10), IN P3 VARCHAR(100))
  SELECT var_id AS `Grade Code`, var_name AS `Grade Name` FROM sch_grade
  WHERE var_id LIKE CONCAT('%', COALESCE(P1, ''), '%') AND (COALESCE(P2, '') <> 'TRUE' OR tin_inactive = 0) AND var_prog_type = P3
  ORDER BY var_id //
DELIMITER ;

DELIMITER //
-- The school prices of currency P1, price code P2 and program type P3: a line an item, unit, grade
-- and session, with a price column a term of the program type's term type.
CREATE PROCEDURE SCH_PRO_LOAD_ITE_PRI(IN P1 VARCHAR(10), IN P2 VARCHAR(50), IN P3 VARCHAR(100))
BEGIN
  DECLARE terms INT DEFAULT 0;
  DECLARE i INT DEFAULT 1;
  SET @c = '';
  SELECT COALESCE(MAX(T2.int_term), 0) INTO terms FROM sch_prog_type T1 LEFT JOIN sch_term_type T2 ON T2.var_id = T1.var_term_type WHERE T1.var_id = P3;
  WHILE i <= terms DO
    SET @c = CONCAT(@c, ', MAX(IF(P.int_term = ', i, ', P.dou_price, NULL)) AS `', i, 'Term`');
    SET i = i + 1;
  END WHILE;
  SET @s = CONCAT('SELECT P.var_id AS `Item ID`, I.var_name AS `Item Name`, P.var_uomid AS `UOM Code`, P.var_grade AS `Grade`, P.var_sess AS `Session`', @c,
    ' FROM dorvolio_mt_ite_pri P LEFT JOIN dorvolio_mt_ite I ON I.var_id = P.var_id WHERE P.var_cur = ? AND P.var_pricecode = ? AND P.var_prog_type = ?',
    ' GROUP BY P.var_id, I.var_name, P.var_uomid, P.var_grade, P.var_sess ORDER BY MIN(P.int_line)');
  SET @p1 = P1, @p2 = P2, @p3 = P3;
  PREPARE st FROM @s;
  EXECUTE st USING @p1, @p2, @p3;
  DEALLOCATE PREPARE st;
END //
DELIMITER ;
