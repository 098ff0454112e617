-- One product class (分類1) of the stocked products.
INSERT INTO M51_HIN_BNR (KAISYA_CD, HIN_BNR_KBN, HIN_BNR_CD, HIN_BNR_NM, TRK_YMD, MNT_YMD, INPMAN, CNTER) VALUES
('0001', '1', '01', '文具', '2024-04-01 09:00:00', '2024-04-01 09:00:00', '0001', 0);
