-- Two orders not yet on a shipping instruction (DL02 出荷指示書), numbered apart from C05's numbering.
INSERT INTO D06_JYU_HD (KAISYA_CD, JDATA_NO, JYU_NO, DEN_YMD, NOUKI_YMD, TOKSK_CD, TOKSK_NM1, TOKSK_NM2, TAN_CD, INPMAN, APPROVAL_FL, TAX_PROC_FL, KENMEI, TOKSK_TNO, GOTANTOU, NOUNYU_NM1, POST_NO, ADR1, TELNO, TEKI_NM1, MEMO, DENHA_FL, TOTAL_KIN, LINE_CNT, CHG_YMD, TRK_YMD, MNT_YMD, CNTER) VALUES
('0001', 90001, '    90001', '2024/07/01', '2024/07/10', '2001', 'サンプル商店', '株式会社サンプル商店', '0001', '0001', 4, 1, '事務用品 7月分', 'PO-7001', '山田', '株式会社サンプル商店 倉庫', '150-0001', '東京都渋谷区神宮前1-1', '03-1111-1111', '午前着', '', 0, 2300, 3, '2024-07-01 09:00:00', '2024-07-01 09:00:00', '2024-07-01 09:00:00', 0),
('0001', 90002, '    90002', '2024/07/02', '2024/07/12', '2002', 'みなと電機', 'みなと電機株式会社', '0001', '0001', 4, 1, '', '', '', '', '', '', '', '', '', 0, 1200, 1, '2024-07-02 09:00:00', '2024-07-02 09:00:00', '2024-07-02 09:00:00', 0);
-- An approved order of the sales input's customer 000001, whose lines D11 turns into sales lines (受注No 90011).
INSERT INTO D06_JYU_HD (KAISYA_CD, JDATA_NO, JYU_NO, DEN_YMD, NOUKI_YMD, TOKSK_CD, TOKSK_NM1, TAN_CD, INPMAN, APPROVAL_FL, GENKAKE_FL, TAX_PROC_FL, TUKA_CD, KENMEI, TOTAL_KIN, LINE_CNT, CHG_YMD, TRK_YMD, MNT_YMD, CNTER) VALUES
('0001', 90011, '    90011', '2024/07/05', '2024/07/20', '000001', '見本商事株式会社', '0001', '0001', 4, 1, 0, 'JPY', 'コピー用紙と設置', 33000, 2, '2024-07-05 09:00:00', '2024-07-05 09:00:00', '2024-07-05 09:00:00', 0);
-- An order of staff 0002 waiting for 0001's approval (承認確認 F81).
INSERT INTO D06_JYU_HD (KAISYA_CD, JDATA_NO, JYU_NO, DEN_YMD, NOUKI_YMD, TOKSK_CD, TOKSK_NM1, TAN_CD, INPMAN, APPROVAL_FL, TAX_PROC_FL, KENMEI, DENHA_FL, TOTAL_KIN, LINE_CNT, CHG_YMD, TRK_YMD, MNT_YMD, CNTER) VALUES
('0001', 81001, '    81001', '2024/07/05', '2024/07/20', '2001', 'サンプル商店', '0002', '0002', 1, 1, '棚 一式', 0, 120000, 1, '2024-07-05 09:00:00', '2024-07-05 09:00:00', '2024-07-05 09:00:00', 0);
-- As the order entry saves an order: in yen at rate 1, on the customer's credit terms, in the staff's department 0001
-- (office 01).
UPDATE D06_JYU_HD SET TUKA_CD = 'JPY' WHERE TUKA_CD = '';
UPDATE D06_JYU_HD SET RATE = 1 WHERE RATE = 0;
UPDATE D06_JYU_HD SET GENKAKE_FL = 1 WHERE GENKAKE_FL = 0;
UPDATE D06_JYU_HD SET BUKA_CD = '0001', JIGYOU_CD = '01' WHERE BUKA_CD = '';
