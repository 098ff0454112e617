-- Currencies: yen (no decimals) and US dollars (cents).
INSERT INTO M65_TUKA (KAISYA_CD, TUKA_CD, TUKA_NM, KIN_KETA, TANKA_KETA, HYOJI_JUN, TRK_YMD, MNT_YMD, INPMAN, CNTER) VALUES
('0001', 'JPY', '円', 0, 2, 1, '2024-04-01 09:00:00', '2024-04-01 09:00:00', '0001', 0),
('0001', 'USD', '米ドル', 2, 2, 2, '2024-04-01 09:00:00', '2024-04-01 09:00:00', '0001', 0);
