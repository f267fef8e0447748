-- Excel import/export (IE.SYS_IE): the records of a list, by its FORM_NAME in P1. Column 0 is the
-- code, by which an import tells new records from those that exist; the export writes them all.
DELIMITER //
CREATE PROCEDURE DORVOLIO_PRO_IMP_EXP_1(IN P1 VARCHAR(100))
BEGIN
  IF P1 = 'MT_UOM' THEN
    SELECT var_id AS `UOM Code`, var_name AS `UOM Name`, var_desc AS `Remark`, tin_inactive AS `Inactive`
    FROM dorvolio_mt_uom ORDER BY var_id;
  ELSEIF P1 = 'MT_POS' THEN
    SELECT var_id AS `Position Code`, var_name AS `Position Name`, var_addr AS `Position Name (S.L)`, var_desc AS `Remark`, tin_inactive AS `Inactive`
    FROM dorvolio_mt_pos ORDER BY var_id;
  ELSEIF P1 = 'Price_Code' THEN
    SELECT var_id AS `Price Code`, var_name AS `Description`, var_desc AS `Remark`, tin_reportprice AS `Comparative Price`, tin_inactive AS `Inactive`
    FROM dorvolio_mt_pri_cod ORDER BY var_id;
  ELSEIF P1 = 'MT_PMT_METH' THEN
    SELECT var_id AS `Payment Method Code`, var_name AS `Description`, var_desc AS `Remark`, tin_inactive AS `Inactive`
    FROM dorvolio_mt_pmt_meth ORDER BY var_id;
  ELSEIF P1 = 'L_Location' THEN
    SELECT var_id AS `Location Code`, var_name AS `Location Name`, var_addr AS `Address`, var_desc AS `Remark`, tin_posloc AS `POS Location`, tin_inactive AS `Inactive`
    FROM dorvolio_mt_loc ORDER BY var_id;
  ELSEIF P1 = 'MT_PMT_TERM' THEN
    SELECT var_id AS `Payment Term Code`, var_name AS `Description`, var_type AS `Type`, int_daydue AS `Net Due Days`, dou_disc AS `Discount %`,
      int_daydisc AS `Discount Days`, int_dayminpay AS `Min Days to Pay`, tin_inactive AS `Inactive`
    FROM dorvolio_mt_pmt_term ORDER BY var_id;
  ELSEIF P1 = 'MT_OPT' THEN
    SELECT int_id AS `Field ID`, var_name AS `Field Name`, var_type AS `Type`, var_par_type AS `Parent Type`, var_desc AS `Description`,
      int_sort AS `Sort Order`, tin_item AS `Item`, tin_emp AS `Employee`, tin_cus AS `Customer`, tin_ven AS `Vendor`,
      tin_req AS `Required`, tin_inactive AS `Inactive`
    FROM dorvolio_mt_of ORDER BY int_id;
  END IF;
END //
DELIMITER ;
