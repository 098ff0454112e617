-- One customer whose changes MR32 shows (history in MR32_TOKSK_LOG).
INSERT INTO M32_TOKSK (KAISYA_CD, TOKSK_NM1, TOKSK_RM, TELNO, ADR1, SEQSK_CD, SEIQ_SIM_YMD, SIYO_KBN, TOKSK_CD, TRK_YMD, MNT_YMD, INPMAN, CNTER) VALUES
('0001', '見本商事株式会社', '見本商事', '03-2222-2222', '東京都港区芝公園2-2', '000001', '2024/05/31', 1, '000001', '2024-04-01 10:00:00', '2024-06-10 09:30:00', '0001', 3);
-- Three customers in use, each its own billing party, with advance receipts (see M63_SEQSK_ZAN, R14_URINYUKNMAE); 2003 is the company's own office.
INSERT INTO M32_TOKSK (KAISYA_CD, TOKSK_CD, TOKSK_NM1, TOKSK_RM, TOKSK_KM, SEQSK_CD, EIG_TNT_CD, TIKU_CD, TOKSK_BNR_CD1, TOKSK_SYUBETU, SIYO_KBN, TRK_YMD, MNT_YMD, INPMAN, CNTER) VALUES
('0001', '2001', '株式会社サンプル商店', 'サンプル商店', 'ｻﾝﾌﾟﾙｼｮｳﾃﾝ', '2001', '0001', '01', '01', 0, 1, '2024-04-01 09:00:00', '2024-04-01 09:00:00', '0001', 0),
('0001', '2002', 'みなと電機株式会社', 'みなと電機', 'ﾐﾅﾄﾃﾞﾝｷ', '2002', '0001', '02', '02', 0, 1, '2024-04-01 09:00:00', '2024-04-01 09:00:00', '0001', 0),
('0001', '2003', 'サンプル商事 大阪営業所', '大阪営業所', 'ｵｵｻｶｴｲｷﾞｮｳｼｮ', '2003', '0001', '02', '01', 1, 1, '2024-04-01 09:00:00', '2024-04-01 09:00:00', '0001', 0);
