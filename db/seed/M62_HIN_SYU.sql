-- Item kinds for every slip class (the sales input D11 reads those used in sales, SIYO_URI).
INSERT INTO M62_HIN_SYU (KAISYA_CD, HIN_SYU_CD, HIN_SYU_RM, HIN_SYU_BNR, SIYO_HTU, SIYO_SIR, SIYO_JYU, SIYO_URI, SIYO_NSK, SIYO_PRD, TRK_YMD, MNT_YMD, INPMAN, CNTER) VALUES
('0001', '01', '商品', 0, 1, 1, 1, 1, 1, 1, '2024-04-01 09:00:00', '2024-04-01 09:00:00', '0001', 0),
('0001', '02', '役務', 0, 1, 1, 1, 1, 1, 1, '2024-04-01 09:00:00', '2024-04-01 09:00:00', '0001', 0);
