-- A purchase order (HTU_STATE 2, approved) and a quotation request (HTU_STATE 1) not yet issued (DL21 注文書・見積依頼書).
INSERT INTO D21_HTU_HD (KAISYA_CD, HDATA_NO, HTU_NO, DEN_YMD, NOUKI_YMD, SIRSK_CD, SIRSK_NM1, SIRSK_NM2, GOTANTOU, TAN_CD, INPMAN, APPROVAL_FL, HTU_STATE, TAX_PROC_FL, KENMEI, CHOKUSO_NM1, POST_NO, ADR1, TELNO, TEKI_NM1, DENHA_FL, CHECK_FL, CHG_YMD, TRK_YMD, MNT_YMD, CNTER) VALUES
('0001', 90001, '    90001', '2024/07/03', '2024/07/20', '1001', 'サンプル部品', '株式会社サンプル部品', '佐藤', '0001', '0001', 4, 2, 1, '事務用品 補充', '株式会社サンプル商店 倉庫', '150-0001', '東京都渋谷区神宮前1-1', '03-1111-1111', '', 0, 0, '2024-07-03 09:00:00', '2024-07-03 09:00:00', '2024-07-03 09:00:00', 0),
('0001', 90002, '    90002', '2024/07/04', '2024/07/25', '1002', '東京資材', '東京資材株式会社', '', '0001', '0001', 4, 1, 1, '消しゴム 見積', '', '', '', '', '', 0, 0, '2024-07-04 09:00:00', '2024-07-04 09:00:00', '2024-07-04 09:00:00', 0);
-- Two purchase orders placed for order 90001 (受注発注一覧 of D06): one ordered and issued, one lost (HTU_STATE 0).
INSERT INTO D21_HTU_HD (KAISYA_CD, HDATA_NO, HTU_NO, JDATA_NO, JYU_NO, DEN_YMD, NOUKI_YMD, SIRSK_CD, SIRSK_NM1, SIRSK_NM2, TAN_CD, INPMAN, APPROVAL_FL, HTU_STATE, TAX_PROC_FL, KENMEI, DENHA_FL, CHECK_FL, CHG_YMD, TRK_YMD, MNT_YMD, CNTER) VALUES
('0001', 90003, '    90003', 90001, '    90001', '2024/07/02', '2024/07/08', '1001', 'サンプル部品', '株式会社サンプル部品', '0001', '0001', 4, 2, 1, '事務用品 7月分', 1, 0, '2024-07-02 10:00:00', '2024-07-02 10:00:00', '2024-07-02 10:00:00', 0),
('0001', 90004, '    90004', 90001, '    90001', '2024/07/02', '2024/07/08', '1002', '東京資材', '東京資材株式会社', '0001', '0001', 4, 0, 1, '事務用品 7月分', 1, 0, '2024-07-02 10:00:00', '2024-07-02 10:00:00', '2024-07-02 10:00:00', 0);
-- A purchase order of staff 0002 waiting for 0001's approval (承認確認 F81).
INSERT INTO D21_HTU_HD (KAISYA_CD, HDATA_NO, HTU_NO, DEN_YMD, NOUKI_YMD, SIRSK_CD, SIRSK_NM1, TAN_CD, INPMAN, APPROVAL_FL, HTU_STATE, TAX_PROC_FL, KENMEI, DENHA_FL, CHECK_FL, CHG_YMD, TRK_YMD, MNT_YMD, CNTER) VALUES
('0001', 81001, '    81001', '2024/07/05', '2024/07/15', '1001', 'サンプル部品', '0002', '0002', 1, 2, 1, '部品 補充', 0, 0, '2024-07-05 09:00:00', '2024-07-05 09:00:00', '2024-07-05 09:00:00', 0);
-- As the purchase order entry saves a purchase order: on the supplier's credit terms (掛), in yen at rate 1, in the
-- staff's department 0001 (office 01).
UPDATE D21_HTU_HD SET GENKAKE_FL = 1 WHERE GENKAKE_FL = 0;
UPDATE D21_HTU_HD SET TUKA_CD = 'JPY', RATE = 1 WHERE TUKA_CD = '';
UPDATE D21_HTU_HD SET BUKA_CD = '0001', JIGYOU_CD = '01' WHERE BUKA_CD = '';
