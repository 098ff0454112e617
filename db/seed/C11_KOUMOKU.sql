-- The input items that 運用設定 switches: warehouse in use (USE_SOUKO 1), pack and case quantities not (USE_IRISU_CASE 0).
INSERT INTO C11_KOUMOKU (KAISYA_CD, TAN_CD, KOUMOKU, SIYO_KBN, TRK_YMD, MNT_YMD, INPMAN, CNTER) VALUES
('0001', '', 'SOUKO_CD', 1, '2024-04-01 09:00:00', '2024-04-01 09:00:00', '0001', 0),
('0001', '', 'IRI_SUR', 0, '2024-04-01 09:00:00', '2024-04-01 09:00:00', '0001', 0),
('0001', '', 'CASE_SUR', 0, '2024-04-01 09:00:00', '2024-04-01 09:00:00', '0001', 0);
