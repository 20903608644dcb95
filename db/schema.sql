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

-- 사업장 (workplace of an insurance number)
CREATE TABLE IF NOT EXISTS `jh` (jh_saupkiho VARCHAR(15) NOT NULL PRIMARY KEY, jh_saupmyung VARCHAR(60) NOT NULL DEFAULT '');

-- 입원 (admission: it_gubun '1', ward/room/bed code it_bscode)
CREATE TABLE IF NOT EXISTS `it` (
  it_chart VARCHAR(10) NOT NULL, it_ibymd VARCHAR(8) NOT NULL, it_gubun VARCHAR(2) NOT NULL DEFAULT '', it_bscode VARCHAR(20) NOT NULL DEFAULT '',
  PRIMARY KEY (it_chart, it_ibymd, it_gubun)
);

-- ---- end of chart covers ----

-- ==== chart-cover designer: clsSelfChart ====

-- ---- end of chart-cover designer ----

-- ==== labels: clsBarcode, Lab ====

-- ---- end of labels ----

-- ==== spread templates: SPrint, ToosukRecord ====

-- ---- end of spread templates ----
