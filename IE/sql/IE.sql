-- Excel import/export (IE.SYS_IE): the records of a list, by its FORM_NAME in P1. Column 0 is the
-- code, by which an import tells new records from those that exist; the export writes them all.
DELIMITER //
CREATE PROCEDURE DORVOLIO_PRO_IMP_EXP_1(IN P1 VARCHAR(100))
BEGIN
  IF P1 = 'MT_UOM' THEN
    SELECT var_id AS `UOM Code`, var_name AS `UOM Name`, var_desc AS `Remark`, tin_inactive AS `Inactive`
    FROM dorvolio_mt_uom ORDER BY var_id;
  ELSEIF P1 = 'MT_ITE_IMP' THEN
    SELECT var_id, var_name, var_type, var_groupid, var_uomid, var_barcode, var_code, var_mainid, var_prefix, var_img,
      tin_no_disc, tin_vat, tin_sct, tin_svc, tin_inactive, tin_sch_item
    FROM dorvolio_mt_ite ORDER BY var_id;
  ELSEIF P1 = 'DORVOLIO_IN_P_RECEIVE_INVEN_HEADER' THEN
    SELECT var_id, var_prefix, var_status, var_venid, dat_date, var_ref, var_desc, var_cur, dou_rate, dou_net, var_type, var_termid, dat_due,
      var_claid, var_carid, dou_sub, dou_vat, dou_wht, tin_paid, tin_inactive, var_modify, dat_modify
    FROM dorvolio_ap_in ORDER BY var_id;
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
  ELSEIF P1 = 'SCH_TERM_TYPE' THEN
    SELECT var_id AS `Term Type Code`, var_name AS `Term Type Name`, var_desc AS `Description`, tin_inactive AS `Inactive`,
      int_day AS `Number of Day`, int_term AS `Number of Term`, var_period AS `Accrue Method`
    FROM sch_term_type ORDER BY var_id;
  ELSEIF P1 = 'Program_Type' THEN
    SELECT var_id AS `Program Type Code`, var_name AS `Program Type Name`, var_desc AS `Description`, var_term_type AS `Term Type Code`, tin_inactive AS `Inactive`
    FROM sch_prog_type ORDER BY var_id;
  ELSEIF P1 = 'SCH_GRADE' THEN
    SELECT var_id AS `Grade Code`, var_name AS `Grade Name`, var_desc AS `Description`, var_prog_type AS `Program Type Code`, tin_inactive AS `Inactive`
    FROM sch_grade ORDER BY var_id;
  ELSEIF P1 = 'Session' THEN
    SELECT var_id AS `Session Code`, var_name AS `Session Name`, var_desc AS `Description`, tin_inactive AS `Inactive`
    FROM sch_sess ORDER BY var_id;
  ELSEIF P1 = 'Sch_Classroom' THEN
    SELECT var_id AS `Classroom Code`, var_name AS `Classroom Name`, var_desc AS `Description`, var_prog_type AS `Program Type Code`,
      var_grade AS `Grade Code`, var_sess AS `Session Code`, tin_inactive AS `Inactive`
    FROM sch_class ORDER BY var_id;
  ELSEIF P1 = 'School_Term' THEN
    SELECT var_id AS `Term Code`, var_name AS `Term Name`, var_desc AS `Description`, var_term_type AS `Term Type Code`, dat_start AS `Start Date`,
      dat_end AS `End Date`, dat_acc_start AS `Accounting Start Date`, dat_acc_end AS `Accounting End Date`, int_order AS `Sequence`, tin_inactive AS `Inactive`
    FROM sch_term ORDER BY var_id;
  END IF;
END //
DELIMITER ;
