-- Sample rows for the chart-cover entry points (ChartCover, SelfChartPrint): mysql cs2002 < example/ChartCover.sample.sql
REPLACE INTO wj (wj_chart, wj_suname, wj_jumin, wj_tel, wj_hptel, wj_post, wj_juso, wj_jinchal, wj_kwamok, wj_fymd, wj_xray) VALUES
  ('9000001','남궁표지',HEX(AES_ENCRYPT('8501151234567','soldaria')),'02-909-0909','010-9090-9090','04524','서울특별시 중구 세종대로 110','91','01','20200301','X-77'),
  ('9000002','차보험',HEX(AES_ENCRYPT('7003031234567','soldaria')),'02-808-0808','010-8080-8080','04524','서울특별시 중구 세종대로 120','91','01','20240201',''),
  ('10000001','홍길동','8001011234567','02-1234-5678','01098765432','','','91','01','','');
REPLACE INTO bh (bh_chart, bh_chymd, bh_yuhyung, bh_jongbl, bh_jungno, bh_kwange, bh_piboname, bh_pibojumin, bh_saupkiho) VALUES
  ('9000001','20240105','05','1','12345678901','2','홍판서',HEX(AES_ENCRYPT('5501011234567','soldaria')),'9100001'),
  ('9000002','20240201','07','','','1','차보험','','9100002'),
  ('10000001','20240101','04','','','','','','');
REPLACE INTO jh (jh_saupkiho, jh_saupmyung) VALUES ('9100001','솔다리아상사'),('9100002','솔다리아화재');
REPLACE INTO doctor (doctor_code, doctor_ymd, doctor_myung, doctor_kwamok, doctor_saup, doctor_jungji) VALUES ('91','20200101','김의사','01','1','');
REPLACE INTO kt (kt_code, kt_myung) VALUES ('1601','내과');
REPLACE INTO codemyung (cm_gubun, cm_code, cm_myung) VALUES ('유형','05','의료급여'),('유형','04','건강보험'),('유형','07','자동차보험'),('관계','2','자녀');
REPLACE INTO jd (jd_chart, jd_ymd, jd_time, jd_sayu) VALUES ('10000001','20240301','0930','R51');
-- the designed cover: column, row, code, font size, bold, mask (cprt_etc '1')
REPLACE INTO cprt (cprt_prtgubun, cprt_left, cprt_top, cprt_code, cprt_font, cprt_bold, cprt_etc, cprt_allskip) VALUES
  ('1','5','3','08','14','1','0',''),('1','30','3','02','12','0','0',''),('1','5','10','18','12','0','1',''),('1','5','20','19','12','0','0',''),('1','5','30','05','12','0','0','');
