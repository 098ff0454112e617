-- Carriers a customer may name (customer master M32).
INSERT INTO M35_UNSOU (KAISYA_CD, UNSOU_CD, UNSOU_NM, TRK_YMD, MNT_YMD, INPMAN, CNTER) VALUES
('0001', '01', '見本運輸', '2024-04-01 09:00:00', '2024-04-01 09:00:00', '0001', 0);
