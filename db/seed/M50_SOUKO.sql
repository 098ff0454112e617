-- One warehouse, the stock of the stocktaking entry (D51).
INSERT INTO M50_SOUKO (KAISYA_CD, SOUKO_CD, SOUKO_NM, SOUKO_RM, TRK_YMD, MNT_YMD, INPMAN, CNTER) VALUES
('0001', 'S01', '本社倉庫', '本社', '2024-04-01 09:00:00', '2024-04-01 09:00:00', '0001', 0);
