-- Sample rows for the spread-template records (example host: OpRecord, PrevOpRecord, DialysisRecord 14000001 20241215).
-- Load with: mysql cs2002 < example/SPrint.sample.sql
SET NAMES utf8mb4;
REPLACE INTO wj (wj_chart, wj_suname, wj_jumin, wj_sex) VALUES ('14000001', '김수술', '7503151234567', 'M');
REPLACE INTO doctor (doctor_code, doctor_ymd, doctor_myung, doctor_kwamok) VALUES ('14', '20200101', '이투석', '01');
REPLACE INTO operation VALUES ('14000001', '20241215', '0930', '04', '305', '김수술', '49', 'M', '박외과', '최보조', '정보조', '한간호');
REPLACE INTO sot VALUES ('14000001', '20241215', 'Acute cholecystitis', 'Acute cholecystitis with gallstones', 'Laparoscopic cholecystectomy',
  REPEAT('복강경을 이용하여 담낭을 절제하였다. 담낭벽은 비후되어 있었고 주위 조직과 유착이 심하였다. ', 30));
REPLACE INTO opsub VALUES ('14000001', '20241215', 'Laparoscopic cholecystectomy', '박외과', '최보조', '정보조', '윤마취', 'General',
  '한간호', '오순환', 'JP drain 1', 'Correct', 'Gallbladder', '202412150900', '202412150930', '202412151045', '202412150915',
  '202412151050', '202412151100', '202412151130', '박외과', X'89504e470d0a1a0a0000000d49484452000000f00000002408000000009291e8770000010f4944415478daed98cb16c3200844e7ff7f3a5db6262a8fc970d216b641e0224111c79f091ab8811bb8811bb8811bb881bdf1bee5f1c064a4236dda12ea7726cd3c2ccd1a42252d17e96555ca10588c8c5e2ad0d99a0432c415ba500807bad20f23832cd13db4f189db5e27f2e93bee28e539b3b1fb016243d54c3805bc307e32ed69c7ee62b4f536f9be74ba4f0dae51217c4cfa9b5eec90df45300083f99732b78bfbb2e2be9620629aba2611d59a3cf1ed2eed68778a3b49698ee136afc07525593a2dad4b5fc45b9e64f85ce878ad5b947c1e9e7991e22e89354ee19d4af4e35451cfb0dc438f3b23967985e7082f7811e0859b96ae96f074b97b3c2c88505d5451e0e327a4dfa51bb881bf5b5ee6e0188e7c6e87a90000000049454e44ae426082',
  'Acute cholecystitis', 'Acute cholecystitis with gallstones',
  REPEAT('담낭은 크기가 커져 있었고 벽이 두꺼워져 있었으며 다수의 담석이 촉지되었다. ', 40),
  'Trocar 4개를 삽입하고 기복을 만든 뒤 Calot 삼각을 박리하여 담낭관과 담낭동맥을 결찰하고 절단하였다.\nJP drain 을 삽입하고 봉합하였다.');
REPLACE INTO gd VALUES ('20241215', '14000001', '1', '김수술', 'M', '49', '14', '2', '04');
REPLACE INTO toorecord VALUES ('14000001', '20241215', 'FX80', '0900', '1300', 'AVF', 'EPO 4000', '1000', '500', '2500', 'Heparin', '1200',
  62.5, 65.2, 62.8, 2.7, '2500', '2400', 240, '인공신장실', 'HD', 'M-07', '500', 'NS 1000', '특이사항 없음');
REPLACE INTO progressnote VALUES ('14000001', '20241215', '093000', 'T', '1', '04', '2', '14', '', '투석 시작. 혈압 안정적.'),
  ('14000001', '20241215', '123000', 'T', '1', '04', '2', '14', '', '투석 종료. 합병증 없음.');
REPLACE INTO tsbase VALUES (1, '혈압(고)'), (2, '혈압(저)'), (3, '맥박'), (4, '체온'), (5, 'BFR');
REPLACE INTO tshead VALUES (1401, '14000001', '20241215', '0900'), (1402, '14000001', '20241215', '1000'), (1403, '14000001', '20241215', '1100'), (1404, '14000001', '20241215', '1200');
REPLACE INTO tsvalue VALUES (1, 1401, '140'), (2, 1401, '90'), (3, 1401, '78'), (4, 1401, '36.5'), (5, 1401, '250'),
  (1, 1402, '132'), (2, 1402, '85'), (3, 1402, '80'), (4, 1402, '36.6'), (5, 1402, '250'),
  (1, 1403, '125'), (2, 1403, '80'), (3, 1403, '76'), (4, 1403, '36.4'), (5, 1403, '260'),
  (1, 1404, '128'), (2, 1404, '82'), (3, 1404, '74'), (4, 1404, '36.5'), (5, 1404, '260');
