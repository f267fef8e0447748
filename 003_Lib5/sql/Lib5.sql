-- Jobs, as far as their print reads them (the job cards are not in the build yet).
CREATE TABLE dorvolio_jc_job (
  var_id VARCHAR(50) NOT NULL PRIMARY KEY,
  var_name VARCHAR(250),
  var_cusid VARCHAR(50),
  tin_inactive TINYINT(1) NOT NULL DEFAULT 0
);

DELIMITER //
CREATE PROCEDURE DORVOLIO_PRO_DIALOG_JC_JOB(IN P1 VARCHAR(100), IN P2 VARCHAR(10), IN P3 INT, IN P4 INT)
  CALL DORVOLIO_PRO_PAGE('dorvolio_jc_job', 'var_id AS `Job ID`, var_name AS `Job Name`, var_cusid AS `Customer ID`', P1, P2, P3, P4) //
DELIMITER ;
