-- POS tables.

CREATE TABLE pos_cur_note (
  int_id INT,
  var_cur VARCHAR(10),
  var_name VARCHAR(100),
  var_desc VARCHAR(255),
  dou_conv DOUBLE,
  tin_inactive TINYINT
);

INSERT INTO dorvolio_sys_grid (var_key, var_caption, int_line, var_name, var_type, int_width, int_dec, tin_readonly, tin_button) VALUES
  ('POS_CUR_NOTE', '', 1, 'Notes Name', 'TEXT', 120, 0, 0, 0),
  ('POS_CUR_NOTE', '', 2, 'Description', 'TEXT', 150, 0, 0, 0),
  ('POS_CUR_NOTE', '', 3, 'Currency Code', 'TEXT', 90, 0, 0, 1),
  ('POS_CUR_NOTE', '', 4, 'Notes Conversion', 'DOUBLE', 100, 2, 0, 0),
  ('POS_CUR_NOTE', '', 5, 'Inactive', 'CHECK', 60, 0, 0, 0);

INSERT INTO dorvolio_user_per_frm VALUES (1, 'POS_CUR_NOTE', 1, 1, 1, 1, 1, 1, 1, 1, 1, 1);
