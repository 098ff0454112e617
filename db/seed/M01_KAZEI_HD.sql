-- Sales tax classes (ZEIBUN 1): standard rate, reduced rate and tax-free.
INSERT INTO M01_KAZEI_HD (KAISYA_CD, KAZEI, KAZEI_RM, ZEIBUN, SIYO_KBN, TRK_YMD, MNT_YMD, INPMAN, CNTER) VALUES
('0001', '10', '課税', 1, 1, '2024-04-01 09:00:00', '2024-04-01 09:00:00', '0001', 0),
('0001', '08', '軽減', 1, 1, '2024-04-01 09:00:00', '2024-04-01 09:00:00', '0001', 0),
('0001', '00', '非課税', 1, 1, '2024-04-01 09:00:00', '2024-04-01 09:00:00', '0001', 0);
-- The reduced-rate and tax-free classes under the codes that the invoices (DL18) tell apart (A3 軽減, A9 非課税).
INSERT INTO M01_KAZEI_HD (KAISYA_CD, KAZEI, KAZEI_RM, ZEIBUN, SIYO_KBN, TRK_YMD, MNT_YMD, INPMAN, CNTER) VALUES
('0001', 'A3', '軽減', 1, 1, '2024-06-01 09:00:00', '2024-06-01 09:00:00', '0001', 0),
('0001', 'A9', '非課税', 1, 1, '2024-06-01 09:00:00', '2024-06-01 09:00:00', '0001', 0);
-- The taxed sales (A2, ZEIBUN 1) and taxed purchase (Q2, ZEIBUN 2) classes: the product master import (F01) gives them to
-- products whose file names none.
INSERT INTO M01_KAZEI_HD (KAISYA_CD, KAZEI, KAZEI_RM, ZEIBUN, SIYO_KBN, TRK_YMD, MNT_YMD, INPMAN, CNTER) VALUES
('0001', 'A2', '課税売上', 1, 1, '2024-06-01 09:00:00', '2024-06-01 09:00:00', '0001', 0),
('0001', 'Q2', '課税仕入', 2, 1, '2024-06-01 09:00:00', '2024-06-01 09:00:00', '0001', 0);
-- The reduced-rate and tax-free purchase classes (ZEIBUN 2) that purchase orders made from orders and copied lines take (Q3 軽減, Q9 非課税; Q2 above).
INSERT INTO M01_KAZEI_HD (KAISYA_CD, KAZEI, KAZEI_RM, ZEIBUN, SIYO_KBN, TRK_YMD, MNT_YMD, INPMAN, CNTER) VALUES
('0001', 'Q3', '軽減仕入', 2, 1, '2024-06-01 09:00:00', '2024-06-01 09:00:00', '0001', 0),
('0001', 'Q9', '非課税仕入', 2, 1, '2024-06-01 09:00:00', '2024-06-01 09:00:00', '0001', 0);
