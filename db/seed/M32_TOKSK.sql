-- One customer whose changes MR32 shows (history in MR32_TOKSK_LOG).
INSERT INTO M32_TOKSK (KAISYA_CD, TOKSK_NM1, TOKSK_RM, TELNO, ADR1, SEQSK_CD, SEIQ_SIM_YMD, SIYO_KBN, TOKSK_CD, TRK_YMD, MNT_YMD, INPMAN, CNTER) VALUES
('0001', '見本商事株式会社', '見本商事', '03-2222-2222', '東京都港区芝公園2-2', '000001', '20240599', 1, '000001', '2024-04-01 10:00:00', '2024-06-10 09:30:00', '0001', 3);
-- Three customers in use, each its own billing party, with advance receipts (see M63_SEQSK_ZAN, R14_URINYUKNMAE); 2003 is the company's own office.
INSERT INTO M32_TOKSK (KAISYA_CD, TOKSK_CD, TOKSK_NM1, TOKSK_RM, TOKSK_KM, SEQSK_CD, EIG_TNT_CD, TIKU_CD, TOKSK_BNR_CD1, TOKSK_SYUBETU, SIYO_KBN, TRK_YMD, MNT_YMD, INPMAN, CNTER) VALUES
('0001', '2001', '株式会社サンプル商店', 'サンプル商店', 'ｻﾝﾌﾟﾙｼｮｳﾃﾝ', '2001', '0001', '01', '01', 0, 1, '2024-04-01 09:00:00', '2024-04-01 09:00:00', '0001', 0),
('0001', '2002', 'みなと電機株式会社', 'みなと電機', 'ﾐﾅﾄﾃﾞﾝｷ', '2002', '0001', '02', '02', 0, 1, '2024-04-01 09:00:00', '2024-04-01 09:00:00', '0001', 0),
('0001', '2003', 'サンプル商事 大阪営業所', '大阪営業所', 'ｵｵｻｶｴｲｷﾞｮｳｼｮ', '2003', '0001', '02', '01', 1, 1, '2024-04-01 09:00:00', '2024-04-01 09:00:00', '0001', 0);
-- Billing parties of the invoices (DL18): 3001 alone, 3002 and 3003 in deposit group 01; payments go to account 01; each
-- closed last on 2024/05/31 (LU10_SEIQ 20240599, its invoice not issued yet).
INSERT INTO M32_TOKSK (KAISYA_CD, TOKSK_CD, TOKSK_NM1, TOKSK_NM2, TOKSK_RM, TOKSK_KM, KEISYO_NM, POST_NO, ADR1, ADR2, SEQSK_CD, NYUKIN_GRP_KBN, KOZA_CD, EIG_TNT_CD, TAX_PROC_FL, SEIQ_SIM_YMD, SIYO_KBN, TRK_YMD, MNT_YMD, INPMAN, CNTER) VALUES
('0001', '3001', '株式会社みらい工業', '経理部', 'みらい工業', 'ﾐﾗｲｺｳｷﾞｮｳ', '御中', '530-0001', '大阪府大阪市北区梅田1-1-1', 'みらいビル5F', '3001', '', '01', '0001', 1, '20240599', 1, '2024-06-01 09:00:00', '2024-06-01 09:00:00', '0001', 0),
('0001', '3002', '有限会社ひかり文具', '', 'ひかり文具', 'ﾋｶﾘﾌﾞﾝｸﾞ', '御中', '460-0008', '愛知県名古屋市中区栄2-2-2', '', '3002', '01', '01', '0001', 1, '20240599', 1, '2024-06-01 09:00:00', '2024-06-01 09:00:00', '0001', 0),
('0001', '3003', 'ひかり文具 栄店', '', 'ひかり栄店', 'ﾋｶﾘｻｶｴﾃﾝ', '様', '460-0008', '愛知県名古屋市中区栄3-3-3', '', '3003', '01', '01', '0001', 1, '20240599', 1, '2024-06-01 09:00:00', '2024-06-01 09:00:00', '0001', 0);
-- A foreign customer billed in dollars (見積入力 lays out its header for foreign trade).
INSERT INTO M32_TOKSK (KAISYA_CD, TOKSK_CD, TOKSK_NM1, TOKSK_RM, TOKSK_KM, SEQSK_CD, GAIKOKU_FL, TUKA_CD, TAX_PROC_FL, EIG_TNT_CD, SIYO_KBN, TRK_YMD, MNT_YMD, INPMAN, CNTER) VALUES
('0001', '2004', 'Sample Trading Inc.', 'Sample Trading', 'ｻﾝﾌﾟﾙﾄﾚｰﾃﾞｨﾝｸﾞ', '2004', 1, 'USD', 9, '0001', 1, '2024-04-01 09:00:00', '2024-04-01 09:00:00', '0001', 0);
-- A billing customer with credit limits (F09 与信額自動更新 ends the temporary one, past its end date; the standing one runs to 2099).
INSERT INTO M32_TOKSK (KAISYA_CD, TOKSK_CD, TOKSK_NM1, TOKSK_RM, TOKSK_KM, SEQSK_CD, EIG_TNT_CD, YSN_T_DAY, YSN_T_GAK, YSN_R_DAY, YSN_R_GAK, SIYO_KBN, TRK_YMD, MNT_YMD, INPMAN, CNTER) VALUES
('0001', '2005', '株式会社よしん商会', 'よしん商会', 'ﾖｼﾝｼｮｳｶｲ', '2005', '0001', '20990331', 3000000, '20240630', 5000000, 1, '2024-04-01 09:00:00', '2024-04-01 09:00:00', '0001', 0);
-- Customer master (M32): 4001 a complete billing party (closes on the 20th, collected by 01, carrier 01, sender 01),
-- 4002 a branch billed to 4001 (its closing and collection settings are 4001's).
INSERT INTO M32_TOKSK (KAISYA_CD, TOKSK_CD, TOKSK_NM1, TOKSK_NM2, TOKSK_RM, TOKSK_KM, KEISYO_NM, TUKA_CD, POST_NO, ADR1, TELNO, MAIL, URL,
    EIG_TNT_CD, JIGYOU_CD, TAX_PROC_FL, GENKAKE_FL, OYA_FL, SEQSK_CD, SIME_TYPE, SIME_YMD1, KAISYU_CD1, CHUKET_MD, HONKET_MD,
    MIT_PRN_FL, NHN_PRN_FL, SEK_PRN_FL, TKA_KAKE_RATE, JIDO_HIKI_KOZA_FL, JIDO_KOZA_SYU, UNSOU_CD, SOUFU_CD, SIYO_KBN, TRK_YMD, MNT_YMD, INPMAN, CNTER) VALUES
('0001', '4001', '株式会社あおば商事', '本社', 'あおば商事', 'ｱｵﾊﾞｼｮｳｼﾞ', '御中', 'JPY', '100-0001', '東京都千代田区丸の内1-1', '03-1111-4001', 'info@aoba.example.jp', 'http://aoba.example.jp',
    '0001', '01', 1, 1, 1, '4001', 0, 20, '01', '', '', 1, 1, 1, 100, 1, 1, '01', '01', 1, '2024-04-01 09:00:00', '2024-04-01 09:00:00', '0001', 0),
('0001', '4002', '株式会社あおば商事', '横浜支店', 'あおば横浜', 'ｱｵﾊﾞﾖｺﾊﾏ', '御中', 'JPY', '220-0001', '神奈川県横浜市西区1-1', '045-111-4002', '', '',
    '0001', '01', 1, 1, 0, '4001', 0, 20, '01', '', '', 1, 1, 1, 100, 1, 1, '', '', 1, '2024-04-01 09:00:00', '2024-04-01 09:00:00', '0001', 0);
-- Customers billed under their own code are billing parties (請求先として使用: OYA_FL 1).
UPDATE M32_TOKSK SET OYA_FL = 1 WHERE TOKSK_CD = SEQSK_CD;
-- Sales input (D11) customers on credit: 4101 closes at each month end (billed by transfer 01), 4102 at each sale
-- with its collection schedule by method 01 and the tax per slip.
INSERT INTO M32_TOKSK (KAISYA_CD, TOKSK_CD, TOKSK_NM1, TOKSK_RM, TOKSK_KM, SEQSK_CD, OYA_FL, EIG_TNT_CD, TUKA_CD, GENKAKE_FL, TAX_PROC_FL, SIME_TYPE, SIME_YMD1, KAISYU_CD1, KAISYU_CD_TUDO, SIYO_KBN, TRK_YMD, MNT_YMD, INPMAN, CNTER) VALUES
('0001', '4101', '株式会社みどり商会', 'みどり商会', 'ﾐﾄﾞﾘｼｮｳｶｲ', '4101', 1, '0001', 'JPY', 1, 0, 0, 99, '01', '', 1, '2024-04-01 09:00:00', '2024-04-01 09:00:00', '0001', 0),
('0001', '4102', 'わかば工房', 'わかば工房', 'ﾜｶﾊﾞｺｳﾎﾞｳ', '4102', 1, '0001', 'JPY', 1, 1, 2, 0, '', '01', 1, '2024-04-01 09:00:00', '2024-04-01 09:00:00', '0001', 0);
-- As the master saves a customer: a domestic one in yen (its currency cell is locked and filled with JPY), with a sales
-- staff member and an office (the detail view's office list has no blank), a monthly closing on a day the closing dialog
-- offers (month end, 99) with its collection method (01), a per-sale closing (SIME_TYPE 2) keeping its day 0, and its
-- 大臣 補助 code right-aligned in four places, blank as four spaces.
UPDATE M32_TOKSK SET TUKA_CD = 'JPY' WHERE GAIKOKU_FL = 0 AND TUKA_CD = '';
UPDATE M32_TOKSK SET EIG_TNT_CD = '0001' WHERE EIG_TNT_CD = '';
UPDATE M32_TOKSK SET JIGYOU_CD = '01' WHERE JIGYOU_CD = '';
UPDATE M32_TOKSK SET SIME_YMD1 = 99, KAISYU_CD1 = '01' WHERE SIME_TYPE = 0 AND SIME_YMD1 = 0;
UPDATE M32_TOKSK SET DAIJIN_HJO = '    ' WHERE DAIJIN_HJO = '';
