-- soldaRia: the MariaDB databases and tables the jobs read and write, in their plainest form.
-- Load with: mysql < db/schema.sql   (the README's setup does it; it is also copied beside the program,
-- where modCommon.TableCreate reads a missing table's definition from it).
-- cs2002 is the common database (SuClient.ini [SuRec] DBDir); the prescription tables live in one database per
-- clinic, JinryoDir + clinic code (jr1, jr2, ...), one table per kind and month (kb202401, jy202401, ...).
SET NAMES utf8mb4;
CREATE DATABASE IF NOT EXISTS cs2002 CHARACTER SET utf8mb4;
CREATE DATABASE IF NOT EXISTS jr1 CHARACTER SET utf8mb4;
CREATE DATABASE IF NOT EXISTS jr2 CHARACTER SET utf8mb4;
CREATE USER IF NOT EXISTS 'soldaria'@'localhost' IDENTIFIED BY 'soldaria';
CREATE USER IF NOT EXISTS 'soldaria'@'127.0.0.1' IDENTIFIED BY 'soldaria';
GRANT ALL PRIVILEGES ON *.* TO 'soldaria'@'localhost';
GRANT ALL PRIVILEGES ON *.* TO 'soldaria'@'127.0.0.1';
USE cs2002;

-- 환자 (patient)
CREATE TABLE IF NOT EXISTS `wj` (
  wj_chart VARCHAR(10) NOT NULL PRIMARY KEY, wj_suname VARCHAR(40) NOT NULL DEFAULT '', wj_csuname VARCHAR(40) NOT NULL DEFAULT '',
  wj_jumin VARCHAR(64) NOT NULL DEFAULT '', wj_enctype VARCHAR(2) NOT NULL DEFAULT '', wj_sex VARCHAR(2) NOT NULL DEFAULT '',
  wj_birthday VARCHAR(8) NOT NULL DEFAULT '', wj_tel VARCHAR(20) NOT NULL DEFAULT '', wj_hptel VARCHAR(20) NOT NULL DEFAULT '',
  wj_email VARCHAR(60) NOT NULL DEFAULT '', wj_post VARCHAR(6) NOT NULL DEFAULT '', wj_juso VARCHAR(120) NOT NULL DEFAULT '',
  wj_jinchal VARCHAR(4) NOT NULL DEFAULT '', wj_kwamok VARCHAR(4) NOT NULL DEFAULT '', wj_fymd VARCHAR(8) NOT NULL DEFAULT '',
  wj_lymd VARCHAR(8) NOT NULL DEFAULT '', wj_xray VARCHAR(20) NOT NULL DEFAULT '', wj_chamgo VARCHAR(200) NOT NULL DEFAULT '',
  wj_etc2 VARCHAR(40) NOT NULL DEFAULT '', wj_etc8 VARCHAR(40) NOT NULL DEFAULT ''
);

-- 보험 (insurance of a patient, from chymd on)
CREATE TABLE IF NOT EXISTS `bh` (
  bh_chart VARCHAR(10) NOT NULL, bh_chymd VARCHAR(8) NOT NULL, bh_yuhyung VARCHAR(2) NOT NULL DEFAULT '',
  bh_jongbl VARCHAR(2) NOT NULL DEFAULT '', bh_jungno VARCHAR(20) NOT NULL DEFAULT '', bh_kwange VARCHAR(2) NOT NULL DEFAULT '',
  bh_piboname VARCHAR(40) NOT NULL DEFAULT '', bh_pibojumin VARCHAR(64) NOT NULL DEFAULT '', bh_enctype VARCHAR(2) NOT NULL DEFAULT '',
  bh_saupkiho VARCHAR(15) NOT NULL DEFAULT '', bh_sungkiho VARCHAR(20) NOT NULL DEFAULT '', bh_upchemyung VARCHAR(60) NOT NULL DEFAULT '',
  bh_sagoymd VARCHAR(8) NOT NULL DEFAULT '', bh_okymd VARCHAR(8) NOT NULL DEFAULT '',
  PRIMARY KEY (bh_chart, bh_chymd, bh_yuhyung)
);

-- 의사 (doctor of a room from doctor_ymd, until doctor_jungji when set)
CREATE TABLE IF NOT EXISTS `doctor` (
  doctor_code VARCHAR(4) NOT NULL, doctor_ymd VARCHAR(8) NOT NULL, doctor_myung VARCHAR(40) NOT NULL DEFAULT '',
  doctor_kwamok VARCHAR(4) NOT NULL DEFAULT '', doctor_saup VARCHAR(2) NOT NULL DEFAULT '', doctor_jungji VARCHAR(8) NOT NULL DEFAULT '',
  doctor_jongbl VARCHAR(20) NOT NULL DEFAULT '', doctor_license VARCHAR(20) NOT NULL DEFAULT '', doctor_sign MEDIUMBLOB,
  PRIMARY KEY (doctor_code, doctor_ymd)
);

-- 진료과목 (department)
CREATE TABLE IF NOT EXISTS `kt` (kt_code VARCHAR(4) NOT NULL PRIMARY KEY, kt_myung VARCHAR(40) NOT NULL DEFAULT '');

-- 코드명 (names of the codes of a kind: 유형, 관계, ...)
CREATE TABLE IF NOT EXISTS `codemyung` (
  cm_gubun VARCHAR(20) NOT NULL, cm_code VARCHAR(10) NOT NULL, cm_myung VARCHAR(60) NOT NULL DEFAULT '',
  PRIMARY KEY (cm_gubun, cm_code)
);

-- 용법 (usage codes of a kind: yb_hang; yb_trans is the patient's wording)
CREATE TABLE IF NOT EXISTS `yb` (
  yb_hang VARCHAR(2) NOT NULL, yb_code VARCHAR(10) NOT NULL, yb_myung VARCHAR(100) NOT NULL DEFAULT '', yb_trans VARCHAR(100) NOT NULL DEFAULT '',
  PRIMARY KEY (yb_hang, yb_code)
);

-- 프로그램 로그
CREATE TABLE IF NOT EXISTS `programlog` (
  pl_seq INT AUTO_INCREMENT PRIMARY KEY, pl_time DATETIME NOT NULL, pl_gubun VARCHAR(20), pl_userid VARCHAR(20), pl_username VARCHAR(40),
  pl_program VARCHAR(60), pl_form VARCHAR(60), pl_chart VARCHAR(10), pl_suname VARCHAR(40), pl_content VARCHAR(200),
  pl_etc1 VARCHAR(100), pl_etc2 VARCHAR(100), pl_etc3 VARCHAR(100), pl_etc4 VARCHAR(100), pl_etc5 VARCHAR(100)
);

-- ==== prescription: clsChPrint, frmChPrint ====
-- Monthly tables of a clinic's database (jr1.kb202401, ...) are made from kb, jy, jr, jc and js (TableCreate).
-- 교부 (issue numbers of a visit's prescriptions)
CREATE TABLE IF NOT EXISTS `kb` (
  kb_saup VARCHAR(2) NOT NULL, kb_weibgu VARCHAR(1) NOT NULL DEFAULT '2', kb_chart VARCHAR(10) NOT NULL, kb_yuhyung VARCHAR(2) NOT NULL DEFAULT '',
  kb_jinchal VARCHAR(4) NOT NULL DEFAULT '', kb_ymd VARCHAR(8) NOT NULL, kb_gyobu INT NOT NULL, kb_gigan INT NOT NULL DEFAULT 0,
  PRIMARY KEY (kb_saup, kb_ymd, kb_gyobu)
);
-- 처방 (drug and injection lines; jy_etc4 char 3 = '1' once printed)
CREATE TABLE IF NOT EXISTS `jy` (
  jy_saup VARCHAR(2) NOT NULL, jy_weibgu VARCHAR(1) NOT NULL DEFAULT '2', jy_chart VARCHAR(10) NOT NULL, jy_yuhyung VARCHAR(2) NOT NULL DEFAULT '',
  jy_jinchal VARCHAR(4) NOT NULL DEFAULT '', jy_ymd VARCHAR(8) NOT NULL, jy_gyobu INT NOT NULL DEFAULT 0, jy_dup INT NOT NULL DEFAULT 0,
  jy_hcode VARCHAR(2) NOT NULL DEFAULT '', jy_mcode VARCHAR(2) NOT NULL DEFAULT '', jy_yscode VARCHAR(20) NOT NULL DEFAULT '', jy_gu VARCHAR(1) NOT NULL DEFAULT '',
  jy_wecode VARCHAR(20) NOT NULL DEFAULT '', jy_ilto DOUBLE NOT NULL DEFAULT 0, jy_haesu INT NOT NULL DEFAULT 0, jy_chongto INT NOT NULL DEFAULT 0,
  jy_htoyak DOUBLE NOT NULL DEFAULT 0, jy_yongbup VARCHAR(10) NOT NULL DEFAULT '', jy_chamgo VARCHAR(100) NOT NULL DEFAULT '', jy_giwang VARCHAR(1) NOT NULL DEFAULT '',
  jy_etc4 VARCHAR(10) NOT NULL DEFAULT '000', jy_etc25 VARCHAR(40) NOT NULL DEFAULT '', jy_notpulv VARCHAR(1) NOT NULL DEFAULT '', jy_jrauto INT NOT NULL DEFAULT 0,
  jy_dc VARCHAR(1) NOT NULL DEFAULT ''
);
-- 진료 (visits)
CREATE TABLE IF NOT EXISTS `jr` (
  jr_auto INT AUTO_INCREMENT PRIMARY KEY, jr_saup VARCHAR(2) NOT NULL, jr_weibgu VARCHAR(1) NOT NULL DEFAULT '2', jr_chart VARCHAR(10) NOT NULL,
  jr_yuhyung VARCHAR(2) NOT NULL DEFAULT '', jr_jinchal VARCHAR(4) NOT NULL DEFAULT '', jr_ymd VARCHAR(8) NOT NULL, jr_chojae VARCHAR(1) NOT NULL DEFAULT '',
  jr_gongsang VARCHAR(1) NOT NULL DEFAULT '', jr_sjhuhyu VARCHAR(1) NOT NULL DEFAULT '', jr_pulv VARCHAR(1) NOT NULL DEFAULT '', jr_gongje VARCHAR(1) NOT NULL DEFAULT '',
  jr_etc1 VARCHAR(10) NOT NULL DEFAULT '', jr_etc2 VARCHAR(10) NOT NULL DEFAULT '', jr_etc13 VARCHAR(10) NOT NULL DEFAULT '', jr_dc VARCHAR(1) NOT NULL DEFAULT ''
);
-- 참고 (remarks of a visit; jc_chgubun '2' for the pharmacy)
CREATE TABLE IF NOT EXISTS `jc` (
  jc_saup VARCHAR(2) NOT NULL, jc_weibgu VARCHAR(1) NOT NULL DEFAULT '2', jc_chart VARCHAR(10) NOT NULL, jc_yuhyung VARCHAR(2) NOT NULL DEFAULT '',
  jc_jinchal VARCHAR(4) NOT NULL DEFAULT '', jc_ymd VARCHAR(8) NOT NULL, jc_chgubun VARCHAR(1) NOT NULL DEFAULT '', jc_dup INT NOT NULL DEFAULT 0,
  jc_chamgo VARCHAR(200) NOT NULL DEFAULT ''
);
-- 상병 (diseases of a visit)
CREATE TABLE IF NOT EXISTS `js` (
  js_saup VARCHAR(2) NOT NULL, js_weibgu VARCHAR(1) NOT NULL DEFAULT '2', js_chart VARCHAR(10) NOT NULL, js_yuhyung VARCHAR(2) NOT NULL DEFAULT '',
  js_jinchal VARCHAR(4) NOT NULL DEFAULT '', js_ymd VARCHAR(8) NOT NULL, js_dd VARCHAR(2) NOT NULL DEFAULT '', js_dup INT NOT NULL DEFAULT 0,
  js_skcode VARCHAR(10) NOT NULL DEFAULT '', js_specialcode VARCHAR(10) NOT NULL DEFAULT '', js_sanghae VARCHAR(1) NOT NULL DEFAULT ''
);
-- 약품 (drug master: ys_hmcode = 항 + 목, ys_yakgu above '2' for drugs, ys_etc2 '1'/'2' for dispensed drugs)
CREATE TABLE IF NOT EXISTS `ys` (
  ys_code VARCHAR(20) NOT NULL PRIMARY KEY, ys_hmcode VARCHAR(4) NOT NULL DEFAULT '', ys_yakgu VARCHAR(1) NOT NULL DEFAULT '', ys_etc2 VARCHAR(1) NOT NULL DEFAULT ''
);
-- 약품코드 (a drug's claim code and printed name from jk_ymd on; jk_daeche 'Y' = no substitution)
CREATE TABLE IF NOT EXISTS `jk` (
  jk_code VARCHAR(20) NOT NULL, jk_ymd VARCHAR(8) NOT NULL, jk_ycode VARCHAR(20) NOT NULL DEFAULT '', jk_engmyung VARCHAR(100) NOT NULL DEFAULT '',
  jk_daeche VARCHAR(1) NOT NULL DEFAULT '', PRIMARY KEY (jk_code, jk_ymd)
);
-- 입원 (admissions; ch_endymd '' while admitted)
CREATE TABLE IF NOT EXISTS `ich` (
  ch_saup VARCHAR(2) NOT NULL, ch_chart VARCHAR(10) NOT NULL, ch_yuhyung VARCHAR(2) NOT NULL DEFAULT '', ch_startymd VARCHAR(8) NOT NULL,
  ch_endymd VARCHAR(8) NOT NULL DEFAULT ''
);
-- 본인부담구분 메시지 (inpatient: msg2 by resident number, outpatient: msg4 by chart)
CREATE TABLE IF NOT EXISTS `nmessage2` (
  msg2_saup VARCHAR(2) NOT NULL, msg2_ymd VARCHAR(8) NOT NULL, msg2_jumin VARCHAR(64) NOT NULL DEFAULT '', msg2_suname VARCHAR(40) NOT NULL DEFAULT '',
  msg2_jinchal VARCHAR(4) NOT NULL DEFAULT '', msg2_yuhyung VARCHAR(2) NOT NULL DEFAULT '', msg2_specialcode VARCHAR(10) NOT NULL DEFAULT ''
);
CREATE TABLE IF NOT EXISTS `nmessage4` (
  msg4_saup VARCHAR(2) NOT NULL, msg4_weibgu VARCHAR(1) NOT NULL DEFAULT '2', msg4_chart VARCHAR(10) NOT NULL, msg4_yuhyung VARCHAR(2) NOT NULL DEFAULT '',
  msg4_jinchal VARCHAR(4) NOT NULL DEFAULT '', msg4_ymd VARCHAR(8) NOT NULL, msg4_gubun VARCHAR(1) NOT NULL DEFAULT '0', msg4_specialcode VARCHAR(10) NOT NULL DEFAULT ''
);
-- DUR 사유 (drug-interaction reasons of a visit)
CREATE TABLE IF NOT EXISTS `durreason` (
  durr_saup VARCHAR(2) NOT NULL, durr_weibgu VARCHAR(1) NOT NULL DEFAULT '2', durr_chart VARCHAR(10) NOT NULL, durr_yuhyung VARCHAR(2) NOT NULL DEFAULT '',
  durr_jinchal VARCHAR(4) NOT NULL DEFAULT '', durr_ymd VARCHAR(8) NOT NULL, durr_wecode VARCHAR(20) NOT NULL DEFAULT '',
  durr_reason VARCHAR(200) NOT NULL DEFAULT '', durr_message VARCHAR(400) NOT NULL DEFAULT ''
);
-- 전자처방전 (issued electronic prescriptions)
CREATE TABLE IF NOT EXISTS `electronicpreslist` (
  ep_saup VARCHAR(2) NOT NULL, ep_chart VARCHAR(10) NOT NULL, ep_ymd VARCHAR(8) NOT NULL, ep_gyobu INT NOT NULL, ep_elecno VARCHAR(40) NOT NULL DEFAULT '',
  PRIMARY KEY (ep_saup, ep_ymd, ep_gyobu)
);
-- 산재 사업장 (industrial-accident workplaces)
CREATE TABLE IF NOT EXISTS `saupkiho` (saupkiho_code VARCHAR(15) NOT NULL PRIMARY KEY, saupkiho_myung VARCHAR(60) NOT NULL DEFAULT '');

-- ---- end of prescription ----

-- ==== chart covers: clsChartPrint ====

-- 사업장 (workplace of an insurance number)
CREATE TABLE IF NOT EXISTS `jh` (jh_saupkiho VARCHAR(15) NOT NULL PRIMARY KEY, jh_saupmyung VARCHAR(60) NOT NULL DEFAULT '');

-- 입원 (admission: it_gubun '1', ward/room/bed code it_bscode)
CREATE TABLE IF NOT EXISTS `it` (
  it_chart VARCHAR(10) NOT NULL, it_ibymd VARCHAR(8) NOT NULL, it_gubun VARCHAR(2) NOT NULL DEFAULT '', it_bscode VARCHAR(20) NOT NULL DEFAULT '',
  PRIMARY KEY (it_chart, it_ibymd, it_gubun)
);

-- ---- end of chart covers ----

-- ==== chart-cover designer: clsSelfChart ====

-- 진단 (diagnosis of a day: jd_time HHmm)
CREATE TABLE IF NOT EXISTS `jd` (
  jd_chart VARCHAR(10) NOT NULL, jd_ymd VARCHAR(8) NOT NULL, jd_time VARCHAR(6) NOT NULL DEFAULT '', jd_sayu VARCHAR(200) NOT NULL DEFAULT '',
  PRIMARY KEY (jd_chart, jd_ymd, jd_time)
);

-- 진료차트 폼지 (a field of the designed chart cover: kpoint code at column left, row top of the 53 x 73 grid;
-- cprt_etc '1' masks a phone number)
CREATE TABLE IF NOT EXISTS `cprt` (
  cprt_prtgubun VARCHAR(2) NOT NULL, cprt_left INT NOT NULL, cprt_top INT NOT NULL, cprt_code VARCHAR(4) NOT NULL DEFAULT '',
  cprt_font VARCHAR(4) NOT NULL DEFAULT '', cprt_bold VARCHAR(1) NOT NULL DEFAULT '', cprt_allskip VARCHAR(1) NOT NULL DEFAULT '',
  cprt_etc VARCHAR(10) NOT NULL DEFAULT '',
  PRIMARY KEY (cprt_prtgubun, cprt_left, cprt_top)
);

-- 진료기록코드 (the field codes of the chart cover; what each prints is fixed by clsSelfChart)
CREATE TABLE IF NOT EXISTS `kpoint` (kpoint_code VARCHAR(4) NOT NULL PRIMARY KEY, kpoint_myung VARCHAR(60) NOT NULL DEFAULT '');
INSERT IGNORE INTO kpoint VALUES ('01','차트번호-유형'),('02','유형'),('03','종별'),('04','첫내원일'),('05','진료과'),('06','진료의'),
  ('07','X-ray번호'),('08','성명'),('09','성별/나이'),('10','성별'),('11','나이'),('12','주민번호'),('13','사업장기호'),('14','사업장명'),
  ('15','피보험자'),('16','피보험자 주민번호'),('17','증번호'),('18','전화번호'),('19','휴대전화'),('20','주소'),('21','이메일'),
  ('22','차량번호'),('23','가해자'),('24','최종내원일'),('26','자격일자'),('27','병실'),('28','관계'),('29','사고일자'),('30','사고시간'),
  ('32','우편번호'),('34','첫내원 년'),('35','첫내원 월'),('36','첫내원 일'),('37','접수시간'),('38','출력 년'),('39','출력 월'),
  ('40','출력 일'),('41','결혼 체크'),('43','자격일자(년월일)'),('44','사업장명'),('45','출력시간'),('46','생년월일'),('47','생년'),
  ('48','생월'),('49','생일'),('55','진단시간'),('56','진단사유');

-- ---- end of chart-cover designer ----

-- ==== labels: clsBarcode, Lab ====
-- 설정 (settings by group and code: clientsetup this program's, serversetup every workstation's)
CREATE TABLE IF NOT EXISTS `clientsetup` (
  cs_gubun VARCHAR(10) NOT NULL, cs_code VARCHAR(10) NOT NULL, cs_value VARCHAR(200) NOT NULL DEFAULT '', PRIMARY KEY (cs_gubun, cs_code)
);
CREATE TABLE IF NOT EXISTS `serversetup` (
  ss_gubun VARCHAR(10) NOT NULL, ss_code VARCHAR(10) NOT NULL, ss_value VARCHAR(200) NOT NULL DEFAULT '', PRIMARY KEY (ss_gubun, ss_code)
);
-- 기초목록 (option lists: a row turns an option on; some carry a value)
CREATE TABLE IF NOT EXISTS `baselist` (
  bl_gubun VARCHAR(20) NOT NULL, bl_code VARCHAR(40) NOT NULL, bl_value VARCHAR(200) NOT NULL DEFAULT '', PRIMARY KEY (bl_gubun, bl_code)
);
-- 복용 (dose times of a usage code: br_toyak slot flags, br_username time set 1-3, br_etc2 "hhmm,hhmm,hhmm,hhmm")
CREATE TABLE IF NOT EXISTS `br` (
  br_code VARCHAR(12) NOT NULL PRIMARY KEY, br_myung VARCHAR(60) NOT NULL DEFAULT '', br_toyak VARCHAR(6) NOT NULL DEFAULT '',
  br_username VARCHAR(2) NOT NULL DEFAULT '', br_etc2 VARCHAR(40) NOT NULL DEFAULT ''
);
-- 사용자 정의 이름표 (user-designed band and label layouts by code: O+weibgu bands, P+weibgu labels)
CREATE TABLE IF NOT EXISTS `customnameprint` (
  np_code VARCHAR(4) NOT NULL, np_seq INT NOT NULL, np_text VARCHAR(100) NOT NULL DEFAULT '', np_x INT NOT NULL DEFAULT 0,
  np_y INT NOT NULL DEFAULT 0, np_fontsize INT NOT NULL DEFAULT 12, np_barcode CHAR(1) NOT NULL DEFAULT 'N', PRIMARY KEY (np_code, np_seq)
);

-- ---- end of labels ----

-- ==== spread templates: SPrint, ToosukRecord ====

-- 수술 (an operation: the surgery records' patient and staff); 수술 내용 (texts of the earlier record)
CREATE TABLE IF NOT EXISTS `operation` (
  op_chart VARCHAR(10) NOT NULL, op_symd VARCHAR(8) NOT NULL, op_stime VARCHAR(4) NOT NULL DEFAULT '',
  op_yuhyung VARCHAR(2) NOT NULL DEFAULT '', op_bscode VARCHAR(7) NOT NULL DEFAULT '', op_suname VARCHAR(40) NOT NULL DEFAULT '',
  op_age VARCHAR(5) NOT NULL DEFAULT '', op_sex VARCHAR(2) NOT NULL DEFAULT '', op_doctorname VARCHAR(40) NOT NULL DEFAULT '',
  op_asst1 VARCHAR(40) NOT NULL DEFAULT '', op_asst2 VARCHAR(40) NOT NULL DEFAULT '', op_scrubnurse VARCHAR(40) NOT NULL DEFAULT '',
  PRIMARY KEY (op_chart, op_symd)
);
CREATE TABLE IF NOT EXISTS `sot` (
  sot_chart VARCHAR(10) NOT NULL, sot_symd VARCHAR(8) NOT NULL, sot_prejindan TEXT, sot_postjindan TEXT, sot_title TEXT, sot_neyong TEXT,
  PRIMARY KEY (sot_chart, sot_symd)
);
-- 수술기록 (the surgery record of an operation: staff, times yyyyMMddHHmm, texts, signature image)
CREATE TABLE IF NOT EXISTS `opsub` (
  os_chart VARCHAR(10) NOT NULL, os_ymd VARCHAR(8) NOT NULL, os_opname VARCHAR(100) NOT NULL DEFAULT '',
  os_surgeon VARCHAR(40) NOT NULL DEFAULT '', os_asst1 VARCHAR(40) NOT NULL DEFAULT '', os_asst2 VARCHAR(40) NOT NULL DEFAULT '',
  os_anesthetist VARCHAR(40) NOT NULL DEFAULT '', os_anesthemethod VARCHAR(40) NOT NULL DEFAULT '', os_scrubnurse VARCHAR(40) NOT NULL DEFAULT '',
  os_circnurse VARCHAR(40) NOT NULL DEFAULT '', os_drains VARCHAR(40) NOT NULL DEFAULT '', os_spongecount VARCHAR(40) NOT NULL DEFAULT '',
  os_biopsy VARCHAR(40) NOT NULL DEFAULT '', os_arrivedate VARCHAR(12) NOT NULL DEFAULT '', os_startdate VARCHAR(12) NOT NULL DEFAULT '',
  os_enddate VARCHAR(12) NOT NULL DEFAULT '', os_anesthedate VARCHAR(12) NOT NULL DEFAULT '', os_anestheenddate VARCHAR(12) NOT NULL DEFAULT '',
  os_healingdate VARCHAR(12) NOT NULL DEFAULT '', os_signdate VARCHAR(12) NOT NULL DEFAULT '', os_signname VARCHAR(40) NOT NULL DEFAULT '',
  os_sign BLOB, os_prediagnosis TEXT, os_postdiagnosis TEXT, os_opfinding TEXT, os_procedure TEXT,
  PRIMARY KEY (os_chart, os_ymd)
);
-- 접수 (a visit of a day)
CREATE TABLE IF NOT EXISTS `gd` (
  gd_ymd VARCHAR(8) NOT NULL, gd_chart VARCHAR(10) NOT NULL, gd_saup VARCHAR(2) NOT NULL DEFAULT '', gd_suname VARCHAR(40) NOT NULL DEFAULT '',
  gd_sex VARCHAR(2) NOT NULL DEFAULT '', gd_nai VARCHAR(5) NOT NULL DEFAULT '', gd_jinchal VARCHAR(4) NOT NULL DEFAULT '',
  gd_weibgu VARCHAR(1) NOT NULL DEFAULT '', gd_yuhyung VARCHAR(2) NOT NULL DEFAULT '',
  PRIMARY KEY (gd_ymd, gd_chart)
);
-- 투석 기록 (a dialysis session)
CREATE TABLE IF NOT EXISTS `toorecord` (
  tr_chart VARCHAR(10) NOT NULL, tr_ymd VARCHAR(8) NOT NULL, tr_dialyzer VARCHAR(40) NOT NULL DEFAULT '', tr_stime VARCHAR(4) NOT NULL DEFAULT '',
  tr_etime VARCHAR(4) NOT NULL DEFAULT '', tr_bloodkind VARCHAR(40) NOT NULL DEFAULT '', tr_epo VARCHAR(40) NOT NULL DEFAULT '',
  tr_initial VARCHAR(40) NOT NULL DEFAULT '', tr_maintenance VARCHAR(40) NOT NULL DEFAULT '', tr_total VARCHAR(40) NOT NULL DEFAULT '',
  tr_anticoagulant VARCHAR(40) NOT NULL DEFAULT '', tr_anticoagulantstoptime VARCHAR(10) NOT NULL DEFAULT '',
  tr_drywt DOUBLE NOT NULL DEFAULT 0, tr_prewt DOUBLE NOT NULL DEFAULT 0, tr_postwt DOUBLE NOT NULL DEFAULT 0, tr_wtgain DOUBLE NOT NULL DEFAULT 0,
  tr_targetuf VARCHAR(10) NOT NULL DEFAULT '', tr_totaluf VARCHAR(10) NOT NULL DEFAULT '', tr_totaltime INT NOT NULL DEFAULT 0,
  tr_place VARCHAR(40) NOT NULL DEFAULT '', tr_type VARCHAR(40) NOT NULL DEFAULT '', tr_machine VARCHAR(40) NOT NULL DEFAULT '',
  tr_amount VARCHAR(40) NOT NULL DEFAULT '', tr_priming VARCHAR(40) NOT NULL DEFAULT '', tr_record TEXT,
  PRIMARY KEY (tr_chart, tr_ymd)
);
-- 경과기록 (progress notes; gubun 'T' the dialysis room's, dc '1' cancelled)
CREATE TABLE IF NOT EXISTS `progressnote` (
  prog_chart VARCHAR(10) NOT NULL, prog_ymd VARCHAR(8) NOT NULL, prog_time VARCHAR(6) NOT NULL, prog_gubun VARCHAR(1) NOT NULL,
  prog_saup VARCHAR(2) NOT NULL DEFAULT '', prog_yuhyung VARCHAR(2) NOT NULL DEFAULT '', prog_weibgu VARCHAR(1) NOT NULL DEFAULT '',
  prog_jinchal VARCHAR(4) NOT NULL DEFAULT '', prog_dc VARCHAR(1) NOT NULL DEFAULT '', prog_progress TEXT,
  PRIMARY KEY (prog_chart, prog_ymd, prog_time, prog_gubun)
);
-- 투석 기초검사: the base items, a patient's time points, and the value of each item at each time point
CREATE TABLE IF NOT EXISTS `tsbase` (tb_auto INT NOT NULL AUTO_INCREMENT PRIMARY KEY, tb_name VARCHAR(40) NOT NULL DEFAULT '');
CREATE TABLE IF NOT EXISTS `tshead` (
  th_auto INT NOT NULL AUTO_INCREMENT PRIMARY KEY, th_chart VARCHAR(10) NOT NULL, th_ymd VARCHAR(8) NOT NULL, th_time VARCHAR(4) NOT NULL DEFAULT ''
);
CREATE TABLE IF NOT EXISTS `tsvalue` (
  tv_tbauto INT NOT NULL, tv_thauto INT NOT NULL, tv_value VARCHAR(20) NOT NULL DEFAULT '', PRIMARY KEY (tv_tbauto, tv_thauto)
);

-- ---- end of spread templates ----
