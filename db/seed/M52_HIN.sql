-- One product whose changes MR52 shows (history in MR52_HIN_LOG), stocked in its warehouse S01 (the master asks a stocked
-- product for its warehouse).
INSERT INTO M52_HIN (KAISYA_CD, HIN_NM, HIN_RM, TANI_NM, HURI_TNK_NUKI, ZAIKO_YOUHI, SOUKO_CD, SIYO_KBN, HIN_CD, TRK_YMD, MNT_YMD, INPMAN, CNTER) VALUES
('0001', '見本ボールペン 黒', 'ボールペン黒', 'ダース', 1200, 1, 'S01', 1, '000001', '2024-04-01 10:00:00', '2024-06-10 09:30:00', '0001', 2);
-- Two stocked products of warehouse S01 (D51 棚卸入力), valued at the last purchase price (TANA_HOU 1) and at the warehouse moving average (12).
INSERT INTO M52_HIN (KAISYA_CD, HIN_CD, HIN_NM, HIN_RM, TANI_NM, HIN_BNR_CD1, SOUKO_CD, TANA_HOU, GENKA_HOU, HGEN_TNK_NUKI, ZAIKO_YOUHI, SIYO_KBN, TRK_YMD, MNT_YMD, INPMAN, CNTER) VALUES
('0001', '000002', '見本ノート A5', 'ノートA5', '冊', '01', 'S01', 1, 1, 80, 1, 1, '2024-04-01 09:00:00', '2024-04-01 09:00:00', '0001', 0),
('0001', '000003', '見本消しゴム', '消しゴム', '個', '01', 'S01', 12, 12, 40, 1, 1, '2024-04-01 09:00:00', '2024-04-01 09:00:00', '0001', 0);
-- Two products for the sales input (D11): item kind, sales tax class, list and cost prices, not stocked; and the
-- reduced-rate tea of the May sale 90002 (sales class A3, purchase class Q3), not stocked.
INSERT INTO M52_HIN (KAISYA_CD, HIN_CD, HIN_NM, HIN_RM, HIN_NM2, TANI_NM, TUKA_CD, HIN_SYU_CD_URI, HIN_SYU_CD_JYU, HIN_SYU_CD_SIR, HIN_SYU_CD_HTU, KAZEI_URICD, KAZEI_SIRCD, GENKA_HOU, HGEN_TNK_NUKI, HURI_TNK_NUKI, ZAIKO_YOUHI, SIYO_KBN, TRK_YMD, MNT_YMD, INPMAN, CNTER) VALUES
('0001', '100001', 'コピー用紙 A4', 'コピー用紙', '500枚×5冊', '箱', 'JPY', '01', '01', '01', '01', '10', 'Q2', 0, 1800, 2500, 0, 1, '2024-04-01 09:00:00', '2024-04-01 09:00:00', '0001', 0),
('0001', '100002', '設置作業', '設置作業', '', '式', 'JPY', '02', '02', '02', '02', '10', 'Q2', 0, 5000, 8000, 0, 1, '2024-04-01 09:00:00', '2024-04-01 09:00:00', '0001', 0),
('0001', 'F001', 'お茶 500ml', 'お茶', '24本入', 'ケース', 'JPY', '01', '01', '01', '01', 'A3', 'Q3', 0, 0, 2400, 0, 1, '2024-04-01 09:00:00', '2024-04-01 09:00:00', '0001', 0);
-- Two stocked materials bought on purchase orders (D21 発注入力) with their purchase tax class and standard purchase price,
-- and at that price their standard cost (the production input D61 prices the parts of a slip at it: 60 / 120).
INSERT INTO M52_HIN (KAISYA_CD, HIN_CD, HIN_NM, HIN_NM2, HIN_RM, TANI_NM, TANI_JUR, SOUKO_CD, KAZEI_URICD, KAZEI_SIRCD, HSIR_TNK_NUKI, HGEN_TNK_NUKI, ZAIKO_YOUHI, SIYO_KBN, TRK_YMD, MNT_YMD, INPMAN, CNTER) VALUES
('0001', '000011', '見本部材 A', '200mm', '部材A', '個', 0.5, 'S01', '10', 'Q2', 60, 60, 1, 1, '2024-04-01 09:00:00', '2024-04-01 09:00:00', '0001', 0),
('0001', '000012', '見本部材 B', '', '部材B', '箱', 2, 'S01', '10', 'Q2', 120, 120, 1, 1, '2024-04-01 09:00:00', '2024-04-01 09:00:00', '0001', 0);
-- A finished product made from the two materials (D61 生産入力: KOUSEI_FL 2, parts list in M59_KOUSEI_BD), at the standard cost.
INSERT INTO M52_HIN (KAISYA_CD, HIN_CD, HIN_NM, HIN_NM2, HIN_RM, TANI_NM, SOUKO_CD, HIN_SYU_CD_PRD, KOUSEI_FL, GENKA_HOU, HGEN_TNK_NUKI, ZAIKO_YOUHI, SIYO_KBN, TRK_YMD, MNT_YMD, INPMAN, CNTER) VALUES
('0001', '000021', '見本セット', 'A+B', 'セット', '組', 'S01', '01', 2, 0, 500, 1, 1, '2024-04-01 09:00:00', '2024-04-01 09:00:00', '0001', 0);
-- As the master saves a product: its sales and purchase tax classes are the settings' defaults (C15 KAZEI_URI_CD 10,
-- KAZEI_SIR_CD Q2) where none was chosen, and its currency yen.
UPDATE M52_HIN SET KAZEI_URICD = '10' WHERE KAZEI_URICD = '';
UPDATE M52_HIN SET KAZEI_SIRCD = 'Q2' WHERE KAZEI_SIRCD = '';
UPDATE M52_HIN SET TUKA_CD = 'JPY' WHERE TUKA_CD = '';
