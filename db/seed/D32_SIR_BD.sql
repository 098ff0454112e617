-- The one line of each seeded purchase slip (D31_SIR_HD 90001-90003), its tax (伝票毎外税) in ZEI as the purchase input saves it.
INSERT INTO D32_SIR_BD (KAISYA_CD, DATA_NO, MEI_SEQ, LINE_NO, HIN_CD, HIN_NM1, DENKU_CD, KAZEI_CD, ZEIRIT, SOUKO_CD, TANKA_FL, SUR, TANI_NM, TANKA, TANKA_ZEIOFF, KIN, ZEIOFF, ZEI, TRK_YMD, MNT_YMD, INPMAN, CNTER) VALUES
('0001', 90001, 1, 1, '000002', '見本ノート A5', '110', '10', 10, 'S01', 0, 50, '冊', 90, 90, 4500, 4500, 450, '2024-05-10 09:00:00', '2024-05-10 09:00:00', '0001', 0),
('0001', 90002, 1, 1, '000003', '見本消しゴム', '110', '10', 10, 'S01', 0, 20, '個', 50, 50, 1000, 1000, 100, '2024-06-05 09:00:00', '2024-06-05 09:00:00', '0001', 0),
('0001', 90003, 1, 1, '000002', '見本ノート A5', '110', '10', 10, 'S01', 0, 10, '冊', 95, 95, 950, 950, 95, '2024-07-10 09:00:00', '2024-07-10 09:00:00', '0001', 0);
-- The lines of the month-end payees' purchases (D31_SIR_HD 91001-91004), tax 0 until the closing reckons it (10 % and 8 %).
INSERT INTO D32_SIR_BD (KAISYA_CD, DATA_NO, MEI_SEQ, LINE_NO, HIN_NM1, DENKU_CD, KAZEI_CD, ZEIRIT, SUR, TANI_NM, TANKA, TANKA_ZEIOFF, KIN, ZEIOFF, TRK_YMD, MNT_YMD, INPMAN, CNTER) VALUES
('0001', 91001, 1, 1, '事務机', '110', '10', 10, 1, '台', 10000, 10000, 10000, 10000, '2024-05-10 09:00:00', '2024-05-10 09:00:00', '0001', 0),
('0001', 91002, 1, 1, '用紙', '110', '10', 10, 7, '箱', 715, 715, 5005, 5005, '2024-05-20 09:00:00', '2024-05-20 09:00:00', '0001', 0),
('0001', 91002, 2, 2, '茶菓', '110', '10', 8, 10, '箱', 300, 300, 3000, 3000, '2024-05-20 09:00:00', '2024-05-20 09:00:00', '0001', 0),
('0001', 91003, 1, 1, '事務椅子', '110', '10', 10, 1, '脚', 7000, 7000, 7000, 7000, '2024-06-03 09:00:00', '2024-06-03 09:00:00', '0001', 0),
('0001', 91004, 1, 1, '梱包材', '110', '10', 10, 20, '個', 100, 100, 2000, 2000, '2024-05-15 09:00:00', '2024-05-15 09:00:00', '0001', 0);
-- The line of the cash purchase waiting for approval (D31_SIR_HD 81001): a cash-purchase line (120) of the settings' taxed
-- purchase class (C15 KAZEI_SIR_CD Q2, 10 %), its tax (伝票毎外税) in ZEI.
INSERT INTO D32_SIR_BD (KAISYA_CD, DATA_NO, MEI_SEQ, LINE_NO, HIN_NM1, DENKU_CD, KAZEI_CD, ZEIRIT, SUR, TANKA, TANKA_ZEIOFF, KIN, ZEIOFF, ZEI, CHG_YMD, TRK_YMD, MNT_YMD, INPMAN, CNTER) VALUES
('0001', 81001, 1, 1, '梱包材', '120', 'Q2', 10, 30, 200, 200, 6000, 6000, 600, '2024-07-05 09:00:00', '2024-07-05 09:00:00', '2024-07-05 09:00:00', '0002', 0);
