-- Master tables.

CREATE TABLE dorvolio_mt_cur (
  var_id VARCHAR(10) NOT NULL PRIMARY KEY,
  var_name VARCHAR(100),
  tin_inactive TINYINT NOT NULL DEFAULT 0
);

INSERT INTO dorvolio_mt_cur VALUES ('USD', 'US Dollar', 0), ('EUR', 'Euro', 0), ('KHR', 'Cambodian Riel', 0), ('THB', 'Thai Baht', 1);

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

-- Items, as far as the POS menu reads them.
CREATE TABLE dorvolio_mt_ite (
  var_id VARCHAR(50) NOT NULL PRIMARY KEY,
  var_name VARCHAR(250),
  var_groupid VARCHAR(50),
  var_img VARCHAR(250),
  tin_no_disc TINYINT NOT NULL DEFAULT 0,
  tin_vat TINYINT NOT NULL DEFAULT 0,
  tin_sct TINYINT NOT NULL DEFAULT 0,
  tin_svc TINYINT NOT NULL DEFAULT 0,
  tin_inactive TINYINT NOT NULL DEFAULT 0
);

CREATE TABLE dorvolio_mt_ite_pri (
  var_id VARCHAR(50) NOT NULL,
  var_pricecode VARCHAR(50) NOT NULL,
  var_uomid VARCHAR(100) NOT NULL,
  var_cur VARCHAR(10) NOT NULL,
  dou_price DOUBLE,
  PRIMARY KEY (var_id, var_pricecode, var_uomid, var_cur)
);

-- Units of measure (MT_UOM).
CREATE TABLE dorvolio_mt_uom (
  var_id VARCHAR(100) NOT NULL PRIMARY KEY,
  var_name VARCHAR(250),
  var_desc VARCHAR(2000),
  tin_inactive TINYINT(1) NOT NULL DEFAULT 0
);

INSERT INTO dorvolio_user_per_frm VALUES (1, 'MT_UOM', 1, 1, 1, 1, 1, 1, 1, 1, 1, 1);

DELIMITER //
-- Unit of measure list: P1 a part of the code, P2 'TRUE' for active units only, P3 the page
-- (past the last gives the last), P4 rows a page. Then: record count, page shown, page count.
CREATE PROCEDURE DORVOLIO_PRO_DIALOG_MT_UOM(IN P1 VARCHAR(100), IN P2 VARCHAR(10), IN P3 INT, IN P4 INT)
BEGIN
  DECLARE total INT;
  DECLARE pages INT;
  DECLARE skip INT;
  SELECT COUNT(*) INTO total FROM dorvolio_mt_uom
  WHERE var_id LIKE CONCAT('%', COALESCE(P1, ''), '%') AND (COALESCE(P2, '') <> 'TRUE' OR tin_inactive = 0);
  SET pages = GREATEST(CEIL(total / P4), 1);
  SET P3 = LEAST(GREATEST(P3, 1), pages);
  SET skip = (P3 - 1) * P4;
  SELECT var_id AS `UOM Code`, var_name AS `UOM Name`, var_desc AS `Remark`, tin_inactive AS `Inactive`
  FROM dorvolio_mt_uom
  WHERE var_id LIKE CONCAT('%', COALESCE(P1, ''), '%') AND (COALESCE(P2, '') <> 'TRUE' OR tin_inactive = 0)
  ORDER BY var_id LIMIT skip, P4;
  SELECT total, P3, pages;
END //
DELIMITER ;
