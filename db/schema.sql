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

-- ---- end of prescription ----

-- ==== chart covers: clsChartPrint ====

-- ---- end of chart covers ----

-- ==== chart-cover designer: clsSelfChart ====

-- 진단 (diagnosis of a day: jd_time HHmm)
CREATE TABLE IF NOT EXISTS `jd` (
  jd_chart VARCHAR(10) NOT NULL, jd_ymd VARCHAR(8) NOT NULL, jd_time VARCHAR(6) NOT NULL DEFAULT '', jd_sayu VARCHAR(200) NOT NULL DEFAULT '',
  PRIMARY KEY (jd_chart, jd_ymd, jd_time)
);

-- 사업장 (workplace of an insurance number)
CREATE TABLE IF NOT EXISTS `jh` (jh_saupkiho VARCHAR(15) NOT NULL PRIMARY KEY, jh_saupmyung VARCHAR(60) NOT NULL DEFAULT '');

-- 입원 (admission: it_gubun '1', ward/room/bed code it_bscode)
CREATE TABLE IF NOT EXISTS `it` (
  it_chart VARCHAR(10) NOT NULL, it_ibymd VARCHAR(8) NOT NULL, it_gubun VARCHAR(2) NOT NULL DEFAULT '', it_bscode VARCHAR(20) NOT NULL DEFAULT '',
  PRIMARY KEY (it_chart, it_ibymd, it_gubun)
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

-- ---- end of labels ----

-- ==== spread templates: SPrint, ToosukRecord ====

-- ---- end of spread templates ----
