-- Credit sales of May 2024, closed on 2024/05/31 (SIME_YMD 20240599) for the invoices (DL18), posted: approved by 0001 (F81).
INSERT INTO D11_URI_HD (KAISYA_CD, DATA_NO, DEN_YMD, DEN_NO, SEQSK_CD, TOKSK_CD, TOKSK_NM1, TOKSK_NM2, NOUNYU_NM1, SIME_YMD, KEIJO_FL, GENKAKE_FL, TAX_PROC_FL, TOTAL_KIN, LINE_CNT, TAN_CD, APPROVAL_FL, APPROVER_CD, TRK_YMD, MNT_YMD, INPMAN, CNTER) VALUES
('0001', 90001, '2024/05/10', 1001, '3001', '3001', '株式会社みらい工業', '経理部', '本社倉庫', '20240599', 1, 1, 1, 21450, 2, '0001', 4, '0001', '2024-06-01 09:00:00', '2024-06-01 09:00:00', '0001', 0),
('0001', 90002, '2024/05/20', 1002, '3001', '3001', '株式会社みらい工業', '経理部', '', '20240599', 1, 1, 1, 5184, 1, '0001', 4, '0001', '2024-06-01 09:00:00', '2024-06-01 09:00:00', '0001', 0),
('0001', 90003, '2024/05/12', 1003, '3002', '3002', '有限会社ひかり文具', '', '', '20240599', 1, 1, 1, 4400, 1, '0001', 4, '0001', '2024-06-01 09:00:00', '2024-06-01 09:00:00', '0001', 0),
('0001', 90004, '2024/05/25', 1004, '3003', '3003', 'ひかり文具 栄店', '', '', '20240599', 1, 1, 1, 6600, 1, '0001', 4, '0001', '2024-06-01 09:00:00', '2024-06-01 09:00:00', '0001', 0);
-- A cash sale of staff 0002 waiting for 0001's approval (承認確認 F81), not yet posted.
INSERT INTO D11_URI_HD (KAISYA_CD, DATA_NO, DEN_YMD, DEN_NO, SEQSK_CD, TOKSK_CD, TOKSK_NM1, KEIJO_FL, GENKAKE_FL, TAX_PROC_FL, TOTAL_KIN, LINE_CNT, TAN_CD, APPROVAL_FL, DEN_FL, CHG_YMD, TRK_YMD, MNT_YMD, INPMAN, CNTER) VALUES
('0001', 81001, '2024/07/05', 81001, '3001', '3001', '株式会社みらい工業', 0, 2, 1, 33000, 1, '0002', 1, 0, '2024-07-05 09:00:00', '2024-07-05 09:00:00', '2024-07-05 09:00:00', '0002', 0);
-- A June 2024 sale of 4101 (tax at billing) and the lump consumption-tax slip (DEN_NO 999999999) that its billing
-- close made; the sales input (D11) edits the lump tax.
INSERT INTO D11_URI_HD (KAISYA_CD, DATA_NO, DEN_YMD, HAIT_YMD, DEN_NO, SEQSK_CD, TOKSK_CD, TOKSK_NM1, SIME_YMD, KEIJO_FL, GENKAKE_FL, TAX_PROC_FL, TUKA_CD, RATE, TOTAL_KIN, LINE_CNT, TAN_CD, APPROVAL_FL, APPROVER_CD, CHG_YMD, TRK_YMD, MNT_YMD, INPMAN, CNTER) VALUES
('0001', 90101, '2024/06/10', '2024/06/10', 1101, '4101', '4101', '株式会社みどり商会', '20240699', 1, 1, 0, 'JPY', 1, 10000, 1, '0001', 4, '0001', '2024-06-10 09:00:00', '2024-06-10 09:00:00', '2024-06-10 09:00:00', '0001', 0),
('0001', 90102, '2024/06/30', '2024/06/30', 999999999, '4101', '4101', '株式会社みどり商会', '20240699', 1, 1, 0, 'JPY', 1, 1000, 0, '0001', 4, '0001', '2024-07-01 09:00:00', '2024-07-01 09:00:00', '2024-07-01 09:00:00', '0001', 0);
-- The sales input (D11) reads every slip's change date (CHG_YMD) and currency: the seeded slips take their
-- maintenance date, and those without a currency are in yen (at rate 1, as it saves them). It saves a slip in the
-- staff's department 0001 (office 01).
UPDATE D11_URI_HD SET CHG_YMD = MNT_YMD WHERE CHG_YMD IS NULL;
UPDATE D11_URI_HD SET TUKA_CD = 'JPY' WHERE TUKA_CD = '';
UPDATE D11_URI_HD SET RATE = 1 WHERE RATE = 0;
UPDATE D11_URI_HD SET BUKA_CD = '0001', JIGYOU_CD = '01' WHERE BUKA_CD = '';
