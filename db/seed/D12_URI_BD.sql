-- The May sales (D11_URI_HD 90001-90004) as the sales input saves them: stocked products from their warehouse S01 at the
-- cost it takes (000002 its last purchase price, 000003 the warehouse moving average), each line's tax in ZEI, and the
-- slip's tax (伝票毎外税) in its tax line (961, line 256) per tax class and rate.
INSERT INTO D12_URI_BD (KAISYA_CD, DATA_NO, MEI_SEQ, LINE_NO, DENKU_CD, SOUKO_CD, HIN_CD, HIN_NM1, KIKAKU, KAZEI_CD, ZEIRIT, SUR, TANI_NM, TANKA, KIN, ZEIOFF, ZEI, IKKATUZEI, GENTANKA, GENKA, GEN_ZEIOFF, BIKOU, TRK_YMD, MNT_YMD, INPMAN, CNTER) VALUES
('0001', 90001, 1, 1, '510', 'S01', '000001', '見本ボールペン 黒', '0.5mm', '10', 10, 10, 'ダース', 1200, 12000, 12000, 1200, 0, 0, 0, 0, '', '2024-06-01 09:00:00', '2024-06-01 09:00:00', '0001', 0),
('0001', 90001, 2, 2, '510', 'S01', '000002', '見本ノート A5', '', '10', 10, 50, '冊', 150, 7500, 7500, 750, 0, 90, 4500, 4500, '', '2024-06-01 09:00:00', '2024-06-01 09:00:00', '0001', 0),
('0001', 90001, 3, 256, '961', '', 'ZEI', '消費税', '', '10', 10, 0, '', 0, 0, 0, 0, 1950, 0, 0, 0, '', '2024-06-01 09:00:00', '2024-06-01 09:00:00', '0001', 0),
('0001', 90002, 1, 1, '510', '', 'F001', 'お茶 500ml', '24本入', 'A3', 8, 2, 'ケース', 2400, 4800, 4800, 384, 0, 0, 0, 0, '軽減税率対象', '2024-06-01 09:00:00', '2024-06-01 09:00:00', '0001', 0),
('0001', 90002, 2, 256, '961', '', 'ZEI', '消費税', '', 'A3', 8, 0, '', 0, 0, 0, 0, 384, 0, 0, 0, '', '2024-06-01 09:00:00', '2024-06-01 09:00:00', '0001', 0),
('0001', 90003, 1, 1, '510', 'S01', '000003', '見本消しゴム', '', '10', 10, 100, '個', 40, 4000, 4000, 400, 0, 40, 4000, 4000, '', '2024-06-01 09:00:00', '2024-06-01 09:00:00', '0001', 0),
('0001', 90003, 2, 256, '961', '', 'ZEI', '消費税', '', '10', 10, 0, '', 0, 0, 0, 0, 400, 0, 0, 0, '', '2024-06-01 09:00:00', '2024-06-01 09:00:00', '0001', 0),
('0001', 90004, 1, 1, '510', 'S01', '000001', '見本ボールペン 黒', '0.5mm', '10', 10, 5, 'ダース', 1200, 6000, 6000, 600, 0, 0, 0, 0, '', '2024-06-01 09:00:00', '2024-06-01 09:00:00', '0001', 0),
('0001', 90004, 2, 256, '961', '', 'ZEI', '消費税', '', '10', 10, 0, '', 0, 0, 0, 0, 600, 0, 0, 0, '', '2024-06-01 09:00:00', '2024-06-01 09:00:00', '0001', 0);
-- The sales input (D11) reads every line's change date (CHG_YMD): the seeded lines take their maintenance date.
UPDATE D12_URI_BD SET CHG_YMD = MNT_YMD WHERE CHG_YMD IS NULL;
-- The lines of the cash sale waiting for approval (D11_URI_HD 81001): its cash-sale line at cost 20,000 (unit cost, cost
-- and its tax-exclusive amount, as the sales input saves a typed cost) and its slip's tax in the cash tax line (971).
INSERT INTO D12_URI_BD (KAISYA_CD, DATA_NO, MEI_SEQ, LINE_NO, DENKU_CD, HIN_CD, HIN_NM1, KAZEI_CD, ZEIRIT, SUR, TANKA, KIN, ZEIOFF, ZEI, IKKATUZEI, GENTANKA, GENKA, GEN_ZEIOFF, CHG_YMD, TRK_YMD, MNT_YMD, INPMAN, CNTER) VALUES
('0001', 81001, 1, 1, '520', '', '保守作業', '10', 10, 1, 30000, 30000, 30000, 3000, 0, 20000, 20000, 20000, '2024-07-05 09:00:00', '2024-07-05 09:00:00', '2024-07-05 09:00:00', '0002', 0),
('0001', 81001, 2, 256, '971', 'ZEI', '消費税', '10', 10, 0, 0, 0, 0, 0, 3000, 0, 0, 0, '2024-07-05 09:00:00', '2024-07-05 09:00:00', '2024-07-05 09:00:00', '0002', 0);
-- Lines of 4101's June sale (D11_URI_HD 90101) and of its lump-tax slip (90102).
INSERT INTO D12_URI_BD (KAISYA_CD, DATA_NO, MEI_SEQ, LINE_NO, DENKU_CD, HIN_CD, HIN_NM1, KAZEI_CD, ZEIRIT, SUR, TANI_NM, TANKA, KIN, ZEIOFF, ZEI, IKKATUZEI, CHG_YMD, TRK_YMD, MNT_YMD, INPMAN, CNTER) VALUES
('0001', 90101, 1, 1, '510', '100001', 'コピー用紙 A4', '10', 10, 4, '箱', 2500, 10000, 10000, 1000, 0, '2024-06-10 09:00:00', '2024-06-10 09:00:00', '2024-06-10 09:00:00', '0001', 0),
('0001', 90102, 1, 256, '961', 'ZEI', '消費税', '10', 10, 0, '', 0, 0, 0, 0, 1000, '2024-07-01 09:00:00', '2024-07-01 09:00:00', '2024-07-01 09:00:00', '0001', 0);
