-- Senders a customer may name (customer master M32).
INSERT INTO M36_SOUFU (KAISYA_CD, SOUFU_CD, SOUFU_NM, SOUFU_RM, TRK_YMD, MNT_YMD, INPMAN, CNTER) VALUES
('0001', '01', 'サンプル商事株式会社 本社', '本社', '2024-04-01 09:00:00', '2024-04-01 09:00:00', '0001', 0);
