-- Three approved and posted credit purchase slips from supplier 000001 into warehouse S01 (the last purchase prices of D51 and LZ11, found by their change dates; their stock movements in R31_SOUKO_HIN), numbered apart from C05's numbering, closing at month end (the payee's payments closed to 2024/05/31).
INSERT INTO D31_SIR_HD (KAISYA_CD, DATA_NO, DEN_NO, DEN_YMD, SIRSK_CD, SIRSK_NM1, SIHSK_CD, TAN_CD, GENKAKE_FL, TAX_PROC_FL, KEIJO_FL, APPROVAL_FL, SIME_YMD, TOTAL_KIN, LINE_CNT, TRK_YMD, MNT_YMD, CHG_YMD, INPMAN, CNTER) VALUES
('0001', 90001, 90001, '2024/05/10', '000001', '見本工業株式会社', '000001', '0001', 1, 1, 1, 4, '20240599', 4500, 1, '2024-05-10 09:00:00', '2024-05-10 09:00:00', '2024-05-10 09:00:00', '0001', 0),
('0001', 90002, 90002, '2024/06/05', '000001', '見本工業株式会社', '000001', '0001', 1, 1, 1, 4, '20240699', 1000, 1, '2024-06-05 09:00:00', '2024-06-05 09:00:00', '2024-06-05 09:00:00', '0001', 0),
('0001', 90003, 90003, '2024/07/10', '000001', '見本工業株式会社', '000001', '0001', 1, 1, 1, 4, '20240799', 950, 1, '2024-07-10 09:00:00', '2024-07-10 09:00:00', '2024-07-10 09:00:00', '0001', 0);
-- Credit purchases of the month-end payees closing on 2024/05/31 (2001: two slips, one in June; 2002: one awaiting approval,
-- not yet posted: the approval (F81) posts it).
INSERT INTO D31_SIR_HD (KAISYA_CD, DATA_NO, DEN_NO, DEN_YMD, SIRSK_CD, SIHSK_CD, SIRSK_NM1, TAN_CD, TIKU_CD, GENKAKE_FL, TAX_PROC_FL, KEIJO_FL, APPROVAL_FL, SIME_YMD, TOTAL_KIN, LINE_CNT, TRK_YMD, MNT_YMD, INPMAN, CNTER) VALUES
('0001', 91001, 91001, '2024/05/10', '2001', '2001', '株式会社月末商会', '0001', '01', 1, 0, 1, 4, '20240599', 10000, 1, '2024-05-10 09:00:00', '2024-05-10 09:00:00', '0001', 0),
('0001', 91002, 91002, '2024/05/20', '2001', '2001', '株式会社月末商会', '0001', '01', 1, 0, 1, 4, '20240599', 8005, 2, '2024-05-20 09:00:00', '2024-05-20 09:00:00', '0001', 0),
('0001', 91003, 91003, '2024/06/03', '2001', '2001', '株式会社月末商会', '0001', '01', 1, 0, 1, 4, '20240699', 7000, 1, '2024-06-03 09:00:00', '2024-06-03 09:00:00', '0001', 0),
('0001', 91004, 91004, '2024/05/15', '2002', '2002', '西日本資材株式会社', '0001', '02', 1, 0, 0, 1, '20240599', 2000, 1, '2024-05-15 09:00:00', '2024-05-15 09:00:00', '0001', 0);
-- A cash purchase of staff 0002 waiting for 0001's approval (承認確認 F81), not yet posted, closing at the July month end.
INSERT INTO D31_SIR_HD (KAISYA_CD, DATA_NO, DEN_NO, DEN_YMD, SIRSK_CD, SIRSK_NM1, SIHSK_CD, TAN_CD, TAX_PROC_FL, APPROVAL_FL, KEIJO_FL, GENKAKE_FL, SIME_YMD, TOTAL_KIN, LINE_CNT, CHG_YMD, TRK_YMD, MNT_YMD, INPMAN, CNTER) VALUES
('0001', 81001, 81001, '2024/07/05', '000001', '見本工業株式会社', '000001', '0002', 1, 1, 0, 2, '20240799', 6000, 1, '2024-07-05 09:00:00', '2024-07-05 09:00:00', '2024-07-05 09:00:00', '0002', 0);
-- As the purchase input saves a slip: in yen at rate 1, in the staff's department 0001 (office 01).
UPDATE D31_SIR_HD SET TUKA_CD = 'JPY', RATE = 1 WHERE TUKA_CD = '';
UPDATE D31_SIR_HD SET BUKA_CD = '0001', JIGYOU_CD = '01' WHERE BUKA_CD = '';
