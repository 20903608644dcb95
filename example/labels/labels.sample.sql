-- Sample rows for the label entry points (patients 11000001 outpatient, 11000002 admitted; rows.txt, drugs.txt).
-- Load with: mysql cs2002 < example/labels/labels.sample.sql
SET NAMES utf8mb4;
REPLACE INTO wj (wj_chart, wj_suname, wj_sex, wj_birthday) VALUES ('11000001', '홍길동', 'M', '19800515'), ('11000002', '김입원', 'F', '19700101');
REPLACE INTO bh (bh_chart, bh_chymd, bh_yuhyung) VALUES ('11000001', '20240101', '11');
REPLACE INTO ich (ch_saup, ch_chart, ch_yuhyung, ch_startymd, ch_endymd) VALUES ('1', '11000002', '31', '20240101', '');
REPLACE INTO it (it_chart, it_ibymd, it_gubun, it_bscode) VALUES ('11000002', '20240101', '1', '1010305');
-- 0002/100 prescription label: use, method, copies, printer; 0002/31 chart label: printer (ChartBarCode takes its layout 1-3 there), port, copies; 00/217 band barcode
REPLACE INTO clientsetup VALUES ('0002', '100', 'Y,0,2,TSC'), ('0002', '31', '1,TSC,2');
REPLACE INTO serversetup VALUES ('00', '217', '1');
REPLACE INTO br (br_code, br_myung, br_toyak, br_username, br_etc2) VALUES ('13101', '1일3회 식후', '1110', '2', ''), ('13102', '1일2회', '1010', '2', '0700,0800,1300,2100');
REPLACE INTO kt (kt_code, kt_myung) VALUES ('2532', '0800120018002200');
REPLACE INTO yb (yb_hang, yb_code, yb_myung, yb_trans) VALUES ('03', '101', '1일 3회 식후 30분', '하루 세번 식후');
REPLACE INTO baselist VALUES ('바코드', '환자바코드CustomSize', '50x25'), ('처방바코드', '1', '200,23,5,2,0,0');
REPLACE INTO customnameprint VALUES ('O1', 1, '{suname} {sex}/{age}', 15, 40, 14, 'N'), ('O1', 2, '', 10, 90, 0, 'Y'), ('O1', 3, '{bscode} {ibymd}', 6, 40, 12, 'N'),
  ('O2', 1, '{suname} {sex}/{age}', 15, 40, 14, 'N'), ('O2', 2, '', 10, 90, 0, 'Y'), ('O2', 3, '등록번호 {chart}', 6, 40, 12, 'N'),
  ('P1', 1, '{suname} ({sex}/{age}) {bscode}', 20, 20, 30, 'N'), ('P1', 2, '', 20, 80, 0, 'Y'),
  ('P2', 1, '{suname} ({sex}/{age})', 20, 20, 30, 'N'), ('P2', 2, '', 20, 80, 0, 'Y');
