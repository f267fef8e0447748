-- Jobs (JC_JOB): customer, name (var_desc), status and dates; their tasks (dorvolio_jc_job_1, in
-- the grid's order: sequence key, line, task, dates, budget, billable) and planning lines
-- (dorvolio_jc_job_2). Job templates (JC_JOB_TEM) the same in dorvolio_jc_job_form_1, _2 and _3.
CREATE TABLE dorvolio_jc_job (
  var_id VARCHAR(50) NOT NULL PRIMARY KEY,
  var_cusid VARCHAR(50),
  var_desc VARCHAR(2000),
  var_status VARCHAR(20) NOT NULL DEFAULT 'Open',
  dat_date DATE, dat_start DATE, dat_end DATE,
  tin_inactive TINYINT(1) NOT NULL DEFAULT 0,
  var_create VARCHAR(50), dat_create DATETIME, var_modify VARCHAR(50), dat_modify DATETIME
);
CREATE TABLE dorvolio_jc_job_1 (var_jobid VARCHAR(50) NOT NULL, int_seq INT NOT NULL, int_line INT, var_task VARCHAR(250), dat_start DATE, dat_end DATE,
  dou_budget DOUBLE, dou_billable DOUBLE, PRIMARY KEY (var_jobid, int_seq));
CREATE TABLE dorvolio_jc_job_2 (var_jobid VARCHAR(50) NOT NULL, int_line INT NOT NULL, var_task VARCHAR(250), var_type VARCHAR(20), var_desc VARCHAR(2000),
  dou_budget DOUBLE, dou_billable DOUBLE, PRIMARY KEY (var_jobid, int_line));
CREATE TABLE dorvolio_jc_job_form_1 (var_id VARCHAR(50) NOT NULL PRIMARY KEY, var_name VARCHAR(2000), var_desc VARCHAR(2000),
  tin_inactive TINYINT(1) NOT NULL DEFAULT 0, var_create VARCHAR(50), dat_create DATETIME, var_modify VARCHAR(50), dat_modify DATETIME);
CREATE TABLE dorvolio_jc_job_form_2 LIKE dorvolio_jc_job_1;
CREATE TABLE dorvolio_jc_job_form_3 LIKE dorvolio_jc_job_2;
ALTER TABLE dorvolio_jc_job_form_3 CHANGE var_jobid var_id VARCHAR(50) NOT NULL;

INSERT INTO dorvolio_sys_prefix VALUES ('JC-JOB-TEM', 'Job Template', 'JT', 5, 1);
INSERT INTO dorvolio_sys_module (var_modid, int_sort, var_group, var_name, tin_per1, tin_per2, tin_per3, tin_per4) VALUES
  ('JC_JOB', 30, 'Job Cards', 'Job', 1, 1, 1, 1), ('JC_JOB_TEM', 31, 'Job Cards', 'Job Template', 1, 1, 1, 1);
INSERT INTO dorvolio_user_per_frm VALUES (1, 'JC_JOB', 1, 1, 1, 1, 1, 1, 1, 1, 1, 1), (1, 'JC_JOB_TEM', 1, 1, 1, 1, 1, 1, 1, 1, 1, 1);

-- The task grid of jobs and templates (GridProperty JC-JOB, Job); the sequence key is hidden.
INSERT INTO dorvolio_sys_grid VALUES
  ('JC-JOB', 'Job', 1, 'Job Task', 'TEXT', 200, 0, 0, 0), ('JC-JOB', 'Job', 2, 'Starting Date', 'DATE', 100, 0, 0, 0),
  ('JC-JOB', 'Job', 3, 'Ending Date', 'DATE', 100, 0, 0, 0), ('JC-JOB', 'Job', 4, 'Budget', 'DOUBLE', 90, 2, 0, 0),
  ('JC-JOB', 'Job', 5, 'Actual', 'DOUBLE', 90, 2, 1, 0), ('JC-JOB', 'Job', 6, 'Billable', 'DOUBLE', 90, 2, 0, 0),
  ('JC-JOB', 'Job', 7, 'Invoice', 'DOUBLE', 90, 2, 1, 0), ('JC-JOB', 'Job', 8, 'Seq', 'INTEGER', 0, 0, 1, 0);

DELIMITER //
CREATE PROCEDURE DORVOLIO_PRO_DIALOG_JC_JOB(IN P1 VARCHAR(100), IN P2 VARCHAR(10), IN P3 INT, IN P4 INT)
  CALL DORVOLIO_PRO_PAGE('dorvolio_jc_job', 'var_id AS `Job ID`, var_desc AS `Job Name`, var_cusid AS `Customer ID`', P1, P2, P3, P4) //
CREATE PROCEDURE DORVOLIO_PRO_DIALOG_JC_JOB_TEM(IN P1 VARCHAR(100), IN P2 VARCHAR(10), IN P3 INT, IN P4 INT)
  CALL DORVOLIO_PRO_PAGE('dorvolio_jc_job_form_1', 'var_id AS `Template ID`, var_name AS `Template Name`, var_desc AS `Remark`', P1, P2, P3, P4) //

-- The tasks of job (P1 JC-JOB) or template P3 in the grid's column order (nothing is posted to a
-- job here, so actual and invoice are 0), then its planning lines' amounts by type.
CREATE PROCEDURE DORVOLIO_PRO_LOAD_DETAIL(IN P1 VARCHAR(50), IN P2 VARCHAR(50), IN P3 VARCHAR(50))
BEGIN
  IF P1 = 'JC-JOB' THEN
    SELECT var_task, dat_start, dat_end, dou_budget, 0, dou_billable, 0, int_seq FROM dorvolio_jc_job_1 WHERE var_jobid = P3 ORDER BY int_line;
    SELECT COALESCE(var_type, 'Text') AS C_TYPE, COALESCE(SUM(dou_budget), 0) AS C_BUDGET, 0 AS C_ACTUAL, COALESCE(SUM(dou_billable), 0) AS C_BILLABLE, 0 AS C_INVOICE
    FROM dorvolio_jc_job_2 WHERE var_jobid = P3 GROUP BY COALESCE(var_type, 'Text');
  ELSE
    SELECT var_task, dat_start, dat_end, dou_budget, 0, dou_billable, 0, int_seq FROM dorvolio_jc_job_form_2 WHERE var_jobid = P3 ORDER BY int_line;
    SELECT COALESCE(var_type, 'Text') AS C_TYPE, COALESCE(SUM(dou_budget), 0) AS C_BUDGET, COALESCE(SUM(dou_billable), 0) AS C_BILLABLE
    FROM dorvolio_jc_job_form_3 WHERE var_id = P3 GROUP BY COALESCE(var_type, 'Text');
  END IF;
END //

-- The planning lines behind amount P2 (JC-JOB-BUDGET or -BILLABLE; actual and invoice have none)
-- of type P3 (Item, Account, Text or Total) of the job or template P1.
CREATE PROCEDURE DORVOLIO_PRO_LOAD_JPL_HIS(IN P1 VARCHAR(50), IN P2 VARCHAR(50), IN P3 VARCHAR(20))
  SELECT var_task AS `Job Task`, COALESCE(var_type, 'Text') AS `Type`, var_desc AS `Description`,
    IF(P2 = 'JC-JOB-BILLABLE', dou_billable, dou_budget) AS `Amount`
  FROM (SELECT var_jobid AS id, int_line, var_task, var_type, var_desc, dou_budget, dou_billable FROM dorvolio_jc_job_2
        UNION ALL SELECT var_id, int_line, var_task, var_type, var_desc, dou_budget, dou_billable FROM dorvolio_jc_job_form_3) L
  WHERE id = P1 AND P2 IN ('JC-JOB-BUDGET', 'JC-JOB-BILLABLE') AND (P3 = 'Total' OR COALESCE(var_type, 'Text') = P3)
  ORDER BY int_line //
DELIMITER ;
