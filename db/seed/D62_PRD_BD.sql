-- The lines of the production slip: two materials (A11) and a label (A90).
INSERT INTO D62_PRD_BD (KAISYA_CD, DATA_NO, MEI_SEQ, LINE_NO, DENKU_CD, SOUKO_CD, HIN_CD, HIN_NM1, KIKAKU, SUR, TANI_NM, TANKA, KIN, BIKOU, TRK_YMD, MNT_YMD, INPMAN, CNTER) VALUES
('0001', 90002, 1, 1, 'A11', 'S01', '000011', '見本部材 A', '200mm', 20, '個', 60, 1200, '', '2024-07-05 09:00:00', '2024-07-05 09:00:00', '0001', 0),
('0001', 90002, 2, 2, 'A11', 'S01', '000012', '見本部材 B', '', 5, '箱', 120, 600, '', '2024-07-05 09:00:00', '2024-07-05 09:00:00', '0001', 0),
('0001', 90002, 3, 3, 'A90', '', '', '完成品にラベル貼付', '', 0, '', 0, 0, '', '2024-07-05 09:00:00', '2024-07-05 09:00:00', '0001', 0);
