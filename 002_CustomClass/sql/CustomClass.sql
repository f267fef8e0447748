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

-- Settings of the system, a value by id (FUN_CUR: the functional currency).
CREATE TABLE dorvolio_sys_config (
  var_id VARCHAR(50) NOT NULL PRIMARY KEY,
  var_name VARCHAR(250)
);

INSERT INTO dorvolio_sys_config VALUES ('FUN_CUR', 'USD');

DELIMITER //
-- A page of a list (Pagination_GridView): columns C of table T (code var_id, flag tin_inactive)
-- whose code holds P1, only the active ones when P2 is 'TRUE', page P3 (past the last gives the
-- last) of P4 rows by code; then the record count, the page shown and the page count.
CREATE PROCEDURE DORVOLIO_PRO_PAGE(IN T VARCHAR(64), IN C VARCHAR(1000), IN P1 VARCHAR(100), IN P2 VARCHAR(10), IN P3 INT, IN P4 INT)
BEGIN
  SET @w = CONCAT(' FROM ', T, ' WHERE var_id LIKE CONCAT(''%'', ?, ''%'') AND (? <> ''TRUE'' OR tin_inactive = 0)');
  SET @p1 = COALESCE(P1, ''), @p2 = COALESCE(P2, '');
  SET @s = CONCAT('SELECT COUNT(*) INTO @total', @w);
  PREPARE st FROM @s;
  EXECUTE st USING @p1, @p2;
  SET @pages = GREATEST(CEIL(@total / P4), 1);
  SET @page = LEAST(GREATEST(P3, 1), @pages);
  SET @skip = (@page - 1) * P4, @rows = P4;
  SET @s = CONCAT('SELECT ', C, @w, ' ORDER BY var_id LIMIT ?, ?');
  PREPARE st FROM @s;
  EXECUTE st USING @p1, @p2, @skip, @rows;
  DEALLOCATE PREPARE st;
  SELECT @total, @page, @pages;
END //
DELIMITER ;
