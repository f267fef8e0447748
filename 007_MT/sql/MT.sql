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
