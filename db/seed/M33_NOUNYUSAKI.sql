-- Two delivery places of customer 000001 (the sales input's delivery place lookup and fill-in).
INSERT INTO M33_NOUNYUSAKI (KAISYA_CD, NOUNYU_CD, TOKSK_CD, NOUNYU_NM1, NOUNYU_RM, POST_NO, ADR1, TELNO, FAXNO, GOTANTOU, SIYO_KBN, TRK_YMD, MNT_YMD, CHG_YMD, INPMAN, CNTER) VALUES
('0001', 'N001', '000001', '見本商事 本社受付', '本社受付', '105-0011', '東京都港区芝公園2-2', '03-2222-2222', '03-2222-2223', '佐藤', 1, '2024-04-01 09:00:00', '2024-04-01 09:00:00', '2024-04-01 09:00:00', '0001', 0),
('0001', 'N002', '000001', '見本商事 倉庫', '倉庫', '135-0061', '東京都江東区豊洲1-1', '03-3333-3333', '', '鈴木', 1, '2024-04-01 09:00:00', '2024-04-01 09:00:00', '2024-04-01 09:00:00', '0001', 0);
