-- Advance-received balances of the seeded billing parties as of 2024/03/31.
INSERT INTO M63_SEQSK_ZAN (KAISYA_CD, SEQSK_CD, ST_URZN_YMD, ST_MAZN_KIN, TRK_YMD, MNT_YMD, INPMAN, CNTER) VALUES
('0001', '2001', '2024/03/31', 80000, '2024-04-01 09:00:00', '2024-04-01 09:00:00', '0001', 0),
('0001', '2002', '2024/03/31', 0, '2024-04-01 09:00:00', '2024-04-01 09:00:00', '0001', 0),
('0001', '2003', '2024/03/31', 20000, '2024-04-01 09:00:00', '2024-04-01 09:00:00', '0001', 0);
-- Receivable and billed balances of the invoices' billing parties (DL18) as of 2024/04/30, before the seeded history:
-- 3001 owes its April invoice (LU10_SEIQ 20240499, paid by receipt 95001), 3003 the 10,000 carried into May.
INSERT INTO M63_SEQSK_ZAN (KAISYA_CD, SEQSK_CD, ST_URZN_YMD, ST_URZN_KIN, ST_SEZN_YMD, ST_SEZN_KIN, TRK_YMD, MNT_YMD, INPMAN, CNTER) VALUES
('0001', '3001', '2024/04/30', 55000, '2024/04/30', 55000, '2024-05-01 09:00:00', '2024-05-01 09:00:00', '0001', 0),
('0001', '3003', '2024/04/30', 10000, '2024/04/30', 10000, '2024-05-01 09:00:00', '2024-05-01 09:00:00', '0001', 0);
