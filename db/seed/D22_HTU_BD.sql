-- The lines of the seeded purchase order and quotation request (stocked products into their warehouse S01); the request's discount line (012) is left off its print by default.
INSERT INTO D22_HTU_BD (KAISYA_CD, HDATA_NO, HMEI_SEQ, LINE_NO, DENKU_CD, SOUKO_CD, HIN_CD, HIN_NM1, KIKAKU, KAZEI_CD, ZEIRIT, SUR, TANI_NM, TANKA, KIN, ZEIOFF, NOUKI_YMD, BIKOU, TRK_YMD, MNT_YMD, INPMAN, CNTER) VALUES
('0001', 90001, 1, 1, '010', 'S01', '000002', '見本ノート A5', '方眼', 'Q2', 10, 100, '冊', 80, 8000, 8000, '2024/07/20', '', '2024-07-03 09:00:00', '2024-07-03 09:00:00', '0001', 0),
('0001', 90001, 2, 2, '090', '', '', '直送のこと', '', '', 0, 0, '', 0, 0, 0, '', '', '2024-07-03 09:00:00', '2024-07-03 09:00:00', '0001', 0),
('0001', 90002, 1, 1, '010', 'S01', '000003', '見本消しゴム', '', 'Q2', 10, 200, '個', 35, 7000, 7000, '2024/07/25', '', '2024-07-04 09:00:00', '2024-07-04 09:00:00', '0001', 0),
('0001', 90002, 2, 2, '012', '', '', '値引', '', 'Q2', 10, 0, '', 0, -500, -500, '', '', '2024-07-04 09:00:00', '2024-07-04 09:00:00', '0001', 0);
-- The lines of the purchase orders for order 90001, tied to its lines by JDATA_NO and JMEI_SEQ; its second line (消しゴム) is
-- not ordered yet (発注入力 D21 orders it from the order).
INSERT INTO D22_HTU_BD (KAISYA_CD, HDATA_NO, HMEI_SEQ, LINE_NO, JDATA_NO, JMEI_SEQ, JYU_NO, DENKU_CD, SOUKO_CD, HIN_CD, HIN_NM1, KIKAKU, KAZEI_CD, ZEIRIT, SUR, TANI_NM, TANKA, KIN, ZEIOFF, NOUKI_YMD, TRK_YMD, MNT_YMD, INPMAN, CNTER) VALUES
('0001', 90003, 1, 1, 90001, 1, '    90001', '010', 'S01', '000002', '見本ノート A5', '方眼', 'Q2', 10, 10, '冊', 80, 800, 800, '2024/07/08', '2024-07-02 10:00:00', '2024-07-02 10:00:00', '0001', 0),
('0001', 90004, 1, 1, 90001, 1, '    90001', '010', 'S01', '000002', '見本ノート A5', '方眼', 'Q2', 10, 10, '冊', 85, 850, 850, '2024/07/08', '2024-07-02 10:00:00', '2024-07-02 10:00:00', '0001', 0);
-- The line of the purchase order waiting for approval (D21_HTU_HD 81001).
INSERT INTO D22_HTU_BD (KAISYA_CD, HDATA_NO, HMEI_SEQ, LINE_NO, DENKU_CD, HIN_NM1, KAZEI_CD, ZEIRIT, SUR, TANKA, KIN, ZEIOFF, CHG_YMD, TRK_YMD, MNT_YMD, INPMAN, CNTER) VALUES
('0001', 81001, 1, 1, '010', '部品セット', 'Q2', 10, 10, 800, 8000, 8000, '2024-07-05 09:00:00', '2024-07-05 09:00:00', '2024-07-05 09:00:00', '0002', 0);
