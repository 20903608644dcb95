-- A sample visit for the prescription (example host: Prescription 8000001 20240805 1 2 04 81 ...): patient 김처방,
-- clinic 1, outpatient, 건강보험, room 81 (이의사), issue number 1 with three drugs and an injection, and issue number 2
-- in room 82 (박의사) with one drug: mysql cs2002 < example/Prescription.sample.sql (the tests use the same rows).
SET NAMES utf8mb4;
USE cs2002;
REPLACE INTO wj (wj_chart, wj_suname, wj_jumin, wj_tel, wj_hptel, wj_juso) VALUES ('8000001', '김처방', '8001011234567', '02-555-0101', '010-5555-0101', '서울 중구');
REPLACE INTO bh (bh_chart, bh_chymd, bh_yuhyung, bh_jungno, bh_kwange, bh_piboname) VALUES ('8000001', '20200101', '04', '12345678901', '1', '김처방');
REPLACE INTO doctor (doctor_code, doctor_ymd, doctor_myung, doctor_kwamok, doctor_saup, doctor_jongbl, doctor_license) VALUES
  ('81', '20200101', '이의사', '81', '1', '의사', '54321'), ('82', '20200101', '박의사', '81', '1', '의사', '65432');
REPLACE INTO kt VALUES ('1681', '가정의학과');
REPLACE INTO codemyung VALUES ('유형', '04', '건강보험');
REPLACE INTO yb VALUES ('03', 'TID', '1일 3회 식후 30분', ''), ('04', 'IM', '근육주사', '');
REPLACE INTO ys VALUES ('T8001', '0310', '3', '1'), ('T8002', '0310', '3', '1'), ('T8003', '0310', '3', '1'), ('T8013', '0310', '3', '1'), ('I8001', '0420', '3', '1');
REPLACE INTO jk VALUES ('T8001', '20200101', '648000001', '타이레놀정500mg', 'N'), ('T8002', '20200101', '648000002', '무코스타정', 'N'),
  ('T8003', '20200101', '648000003', '알마겔현탁액', 'N'), ('T8013', '20200101', '648000013', '레보프라정', 'N'), ('I8001', '20200101', '648000014', '린코마이신주', 'N');
CREATE TABLE IF NOT EXISTS jr1.kb202408 LIKE kb;
CREATE TABLE IF NOT EXISTS jr1.jy202408 LIKE jy;
CREATE TABLE IF NOT EXISTS jr1.jr202408 LIKE jr;
CREATE TABLE IF NOT EXISTS jr1.js202408 LIKE js;
CREATE TABLE IF NOT EXISTS jr1.jc202408 LIKE jc;
DELETE FROM jr1.kb202408 WHERE kb_chart = '8000001';
DELETE FROM jr1.jy202408 WHERE jy_chart = '8000001';
DELETE FROM jr1.jr202408 WHERE jr_chart = '8000001';
DELETE FROM jr1.js202408 WHERE js_chart = '8000001';
INSERT INTO jr1.kb202408 (kb_saup, kb_weibgu, kb_chart, kb_yuhyung, kb_jinchal, kb_ymd, kb_gyobu, kb_gigan) VALUES
  ('1', '2', '8000001', '04', '81', '20240805', 1, 7), ('1', '2', '8000001', '04', '82', '20240805', 2, 7);
INSERT INTO jr1.jr202408 (jr_saup, jr_weibgu, jr_chart, jr_yuhyung, jr_jinchal, jr_ymd) VALUES
  ('1', '2', '8000001', '04', '81', '20240805'), ('1', '2', '8000001', '04', '82', '20240805');
INSERT INTO jr1.js202408 (js_saup, js_weibgu, js_chart, js_yuhyung, js_jinchal, js_ymd, js_dd, js_dup, js_skcode) VALUES
  ('1', '2', '8000001', '04', '81', '20240805', '05', 1, 'J00'), ('1', '2', '8000001', '04', '82', '20240805', '05', 2, 'K21.0');
INSERT INTO jr1.jy202408 (jy_saup, jy_weibgu, jy_chart, jy_yuhyung, jy_jinchal, jy_ymd, jy_gyobu, jy_dup, jy_hcode, jy_mcode, jy_yscode, jy_gu, jy_ilto, jy_haesu, jy_chongto, jy_yongbup) VALUES
  ('1', '2', '8000001', '04', '81', '20240805', 1, 1, '03', '10', 'T8001', '0', 3, 3, 3, 'TID'),
  ('1', '2', '8000001', '04', '81', '20240805', 1, 2, '03', '10', 'T8002', '0', 3, 3, 3, 'TID'),
  ('1', '2', '8000001', '04', '81', '20240805', 1, 3, '03', '10', 'T8003', '0', 3, 3, 3, 'TID'),
  ('1', '2', '8000001', '04', '81', '20240805', 1, 99, '04', '20', 'I8001', '0', 3, 3, 3, 'IM'),
  ('1', '2', '8000001', '04', '82', '20240805', 2, 1, '03', '10', 'T8013', '0', 3, 3, 3, 'TID');
