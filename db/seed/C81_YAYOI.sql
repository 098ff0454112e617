-- Yayoi accounts of each journal slip kind, the same under every transfer kind (1 slip, 2 day, 3 partner, 4 total).
-- Receipts and payments split the bank side by the account kind (2 当座 -> *_BUN_KMK1, 1 普通 -> *_BUN_KMK2); no account: 現金.
INSERT INTO C81_YAYOI (KAISYA_CD, TENKI_KBN, DENKU_CD, KARI_KMK, KASI_KMK, KARI_BUN_FL, KARI_BUN_KMK1, KARI_BUN_KMK2,
                       KASI_BUN_FL, KASI_BUN_KMK1, KASI_BUN_KMK2, TRK_YMD, MNT_YMD, INPMAN, CNTER)
SELECT '0001', K.TENKI_KBN, V.DENKU_CD, V.KARI_KMK, V.KASI_KMK, V.KARI_BUN_FL, V.KARI_BUN_KMK1, V.KARI_BUN_KMK2,
       V.KASI_BUN_FL, V.KASI_BUN_KMK1, V.KASI_BUN_KMK2, '2024-04-01 09:00:00', '2024-04-01 09:00:00', '0001', 0
FROM (VALUES
    ('510', '売掛金', '売上高', 0, '', '', 0, '', ''),
    ('520', '現金', '売上高', 0, '', '', 0, '', ''),
    ('530', '売掛金', '売上高', 0, '', '', 0, '', ''),
    ('514', '売掛金', '仮受消費税', 0, '', '', 0, '', ''),
    ('961', '売掛金', '仮受消費税', 0, '', '', 0, '', ''),
    ('971', '現金', '仮受消費税', 0, '', '', 0, '', ''),
    ('981', '売掛金', '仮受消費税', 0, '', '', 0, '', ''),
    ('710', '現金', '売掛金', 1, '当座預金', '普通預金', 0, '', ''),
    ('720', '現金', '前受金', 1, '当座預金', '普通預金', 0, '', ''),
    ('110', '仕入高', '買掛金', 0, '', '', 0, '', ''),
    ('112', '仕入高', '買掛金', 0, '', '', 0, '', ''),
    ('113', '仕入高', '買掛金', 0, '', '', 0, '', ''),
    ('120', '仕入高', '現金', 0, '', '', 0, '', ''),
    ('122', '仕入高', '現金', 0, '', '', 0, '', ''),
    ('123', '仕入高', '現金', 0, '', '', 0, '', ''),
    ('114', '仮払消費税', '買掛金', 0, '', '', 0, '', ''),
    ('810', '買掛金', '現金', 0, '', '', 1, '当座預金', '普通預金')
) AS V (DENKU_CD, KARI_KMK, KASI_KMK, KARI_BUN_FL, KARI_BUN_KMK1, KARI_BUN_KMK2, KASI_BUN_FL, KASI_BUN_KMK1, KASI_BUN_KMK2)
CROSS JOIN (VALUES (1), (2), (3), (4)) AS K (TENKI_KBN);
