-- One supplier whose changes MR42 shows (history in MR42_SIRSK_LOG), with the tax per slip (伝票毎外税) as its slips have it.
INSERT INTO M42_SIRSK (KAISYA_CD, SIRSK_NM1, SIRSK_RM, TELNO, ADR1, SIHSK_CD, SHA_SIM_YMD, TAX_PROC_FL, SIYO_KBN, SIRSK_CD, TRK_YMD, MNT_YMD, INPMAN, CNTER) VALUES
('0001', '見本工業株式会社', '見本工業', '06-2222-2222', '大阪府大阪市中央区2-2', '000001', '20240599', 1, 1, '000001', '2024-04-01 10:00:00', '2024-06-10 09:30:00', '0001', 3);
-- Three suppliers in use, each its own payee, with advance payments (see M64_SIHSK_ZAN, R24_SIRSHAMAE).
INSERT INTO M42_SIRSK (KAISYA_CD, SIRSK_CD, SIRSK_NM1, SIRSK_RM, SIRSK_KM, SIHSK_CD, EIG_TNT_CD, TIKU_CD, SIRSK_BNR_CD1, SIRSK_SYUBETU, SIYO_KBN, TRK_YMD, MNT_YMD, INPMAN, CNTER) VALUES
('0001', '1001', '株式会社サンプル部品', 'サンプル部品', 'ｻﾝﾌﾟﾙﾌﾞﾋﾝ', '1001', '0001', '01', '01', 0, 1, '2024-04-01 09:00:00', '2024-04-01 09:00:00', '0001', 0),
('0001', '1002', '東京資材株式会社', '東京資材', 'ﾄｳｷｮｳｼｻﾞｲ', '1002', '0001', '01', '02', 0, 1, '2024-04-01 09:00:00', '2024-04-01 09:00:00', '0001', 0),
('0001', '1003', '大阪機工株式会社', '大阪機工', 'ｵｵｻｶｷｺｳ', '1003', '0001', '02', '01', 0, 1, '2024-04-01 09:00:00', '2024-04-01 09:00:00', '0001', 0);
-- Two payees that close at month end (closing 99, payment method 01) on credit with the tax reckoned at the closing
-- (LS10); 2002 has an unapproved slip.
INSERT INTO M42_SIRSK (KAISYA_CD, SIRSK_CD, SIRSK_NM1, SIRSK_RM, SIHSK_CD, EIG_TNT_CD, TIKU_CD, SIRSK_BNR_CD1, GENKAKE_FL, TAX_PROC_FL, TAX_HSU_FL, SIME_TYPE, SIME_YMD1, KAISYU_CD1, SIYO_KBN, SHA_SIM_YMD, TRK_YMD, MNT_YMD, INPMAN, CNTER) VALUES
('0001', '2001', '株式会社月末商会', '月末商会', '2001', '0001', '01', '01', 1, 0, 0, 0, 99, '01', 1, '20240499', '2024-04-01 09:00:00', '2024-04-01 09:00:00', '0001', 0),
('0001', '2002', '西日本資材株式会社', '西日本資材', '2002', '0001', '02', '02', 1, 0, 0, 0, 99, '01', 1, '20240499', '2024-04-01 09:00:00', '2024-04-01 09:00:00', '0001', 0);
-- Two suppliers of the purchase orders (D21 発注入力): one buying in yen on credit with tax per slip, one abroad in US dollars.
INSERT INTO M42_SIRSK (KAISYA_CD, SIRSK_CD, SIRSK_NM1, SIRSK_NM2, SIRSK_RM, SIRSK_KM, SIHSK_CD, EIG_TNT_CD, TIKU_CD, GAIKOKU_FL, TUKA_CD, GENKAKE_FL, TAX_PROC_FL, TAX_HSU_FL, KNG_HSU_FL, GOTANTOU, SIYO_KBN, TRK_YMD, MNT_YMD, INPMAN, CNTER) VALUES
('0001', '3001', '見本商事株式会社', '購買部', '見本商事', 'ﾐﾎﾝｼｮｳｼﾞ', '3001', '0001', '01', 0, 'JPY', 1, 1, 0, 0, '鈴木', 1, '2024-04-01 09:00:00', '2024-04-01 09:00:00', '0001', 0),
('0001', '3002', 'Sample Trading Inc.', '', 'Sample Trading', 'SAMPLE', '3002', '0001', '02', 1, 'USD', 1, 0, 0, 0, 'Mr. Smith', 1, '2024-04-01 09:00:00', '2024-04-01 09:00:00', '0001', 0);
-- Suppliers paying under their own code are payees (支払先として使用: OYA_FL 1).
UPDATE M42_SIRSK SET OYA_FL = 1 WHERE SIRSK_CD = SIHSK_CD;
-- As the master saves a supplier: a domestic one in yen (its currency cell is locked and filled with JPY), with a staff
-- member and an office (the detail view's office list has no blank), and a monthly closing on a day the closing dialog
-- offers (month end, 99) with its payment method (01).
UPDATE M42_SIRSK SET TUKA_CD = 'JPY' WHERE GAIKOKU_FL = 0 AND TUKA_CD = '';
UPDATE M42_SIRSK SET EIG_TNT_CD = '0001' WHERE EIG_TNT_CD = '';
UPDATE M42_SIRSK SET JIGYOU_CD = '01' WHERE JIGYOU_CD = '';
UPDATE M42_SIRSK SET SIME_YMD1 = 99, KAISYU_CD1 = '01' WHERE SIME_TYPE = 0 AND SIME_YMD1 = 0;
-- Its 大臣 補助 code right-aligned in four places, blank as four spaces.
UPDATE M42_SIRSK SET DAIJIN_HJO = '    ' WHERE DAIJIN_HJO = '';
