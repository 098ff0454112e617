-- Summaries that slips name by code (the sales input's 摘要 lookup).
INSERT INTO M21_TEKIYOU (KAISYA_CD, TEKI_CD, TEKI_NM1, TEKI_NM2, TRK_YMD, MNT_YMD, INPMAN, CNTER) VALUES
('0001', '01', '午前必着', '', '2024-04-01 09:00:00', '2024-04-01 09:00:00', '0001', 0),
('0001', '02', '代金引換', '着払い', '2024-04-01 09:00:00', '2024-04-01 09:00:00', '0001', 0);
