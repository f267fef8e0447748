-- Excel import/export (IE.SYS_IE): the records of a list, by its FORM_NAME in P1. Column 0 is the
-- code, by which an import tells new records from those that exist; the export writes them all.
DELIMITER //
CREATE PROCEDURE DORVOLIO_PRO_IMP_EXP_1(IN P1 VARCHAR(100))
BEGIN
  IF P1 = 'MT_UOM' THEN
    SELECT var_id AS `UOM Code`, var_name AS `UOM Name`, var_desc AS `Remark`, tin_inactive AS `Inactive`
    FROM dorvolio_mt_uom ORDER BY var_id;
  END IF;
END //
DELIMITER ;
