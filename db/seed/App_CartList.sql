-- Web-shop carts waiting for F90 (BtoB受注インポート), dated from the day the database is made so that they import on any
-- day (the import answers a delivery date from the order date and refuses one before today): quote ...0101 of customer
-- 2001 with two lines, quote ...0102 of customer 2002 with one line to its own delivery address.
INSERT INTO App_CartList (KAISYA_CD, RECORD_NO, STATE, MIT_NO, MIT_YMD, HTU_YMD, TOKSK_CD, USER_NAME, USER_MAIL, HIN_CD, OUTHIN_NM, OUTHIN_NM2,
    SUR, TANI_NM, TANKA, KIN, TANI_JUR, KIBOU_NOUKI_YMD, NOUNYU_NM1, NOUNYU_NM2, POST_NO, ADR1, ADR2, TELNO)
SELECT '0001', V.RECORD_NO, 2, 'WEBSHOP001MIT' || TO_CHAR(CURRENT_DATE - 2, 'YYYYMMDD') || V.MIT_SEQ, TO_CHAR(CURRENT_DATE - 2, 'YYYYMMDD'),
    TO_CHAR(CURRENT_DATE, 'YYYYMMDD'), V.TOKSK_CD, V.USER_NAME, V.USER_MAIL, V.HIN_CD, V.OUTHIN_NM, V.OUTHIN_NM2, V.SUR, V.TANI_NM, V.TANKA, V.KIN, 0,
    TO_CHAR(CURRENT_DATE + V.NOUKI_DAYS, 'YYYY/MM/DD'), V.NOUNYU_NM1, '', V.POST_NO, V.ADR1, '', V.TELNO
FROM (VALUES
    ('WEBSHOP001R000001', '0101', '2001', 'yamada', 'yamada@example.jp', '100001', 'コピー用紙 A4', '500枚×5冊', 10, '箱', 2500, 25000, 14, '', '', '', ''),
    ('WEBSHOP001R000002', '0101', '2001', 'yamada', 'yamada@example.jp', '100002', '設置作業', '', 1, '式', 8000, 8000, 14, '', '', '', ''),
    ('WEBSHOP001R000003', '0102', '2002', 'suzuki', 'suzuki@example.jp', '100001', 'コピー用紙 A4', '500枚×5冊', 3, '箱', 2500, 7500, 21, 'みなと電機 第二倉庫', '135-0061', '東京都江東区豊洲1-1-1', '03-3333-3333')
) AS V (RECORD_NO, MIT_SEQ, TOKSK_CD, USER_NAME, USER_MAIL, HIN_CD, OUTHIN_NM, OUTHIN_NM2, SUR, TANI_NM, TANKA, KIN, NOUKI_DAYS, NOUNYU_NM1, POST_NO, ADR1, TELNO);
