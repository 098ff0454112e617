-- Web-shop carts waiting for F90 (BtoB受注インポート): quote ...0101 of customer 2001 with two lines, quote ...0102 of
-- customer 2002 with one line to its own delivery address.
INSERT INTO App_CartList (KAISYA_CD, RECORD_NO, STATE, MIT_NO, MIT_YMD, HTU_YMD, TOKSK_CD, USER_NAME, USER_MAIL, HIN_CD, OUTHIN_NM, OUTHIN_NM2,
    SUR, TANI_NM, TANKA, KIN, TANI_JUR, KIBOU_NOUKI_YMD, NOUNYU_NM1, NOUNYU_NM2, POST_NO, ADR1, ADR2, TELNO) VALUES
('0001', 'WEBSHOP001R000001', 2, 'WEBSHOP001MIT202406010101', '20240601', '20240603', '2001', 'yamada', 'yamada@example.jp', '100001', 'コピー用紙 A4', '500枚×5冊',
    10, '箱', 2500, 25000, 0, '2024/06/20', '', '', '', '', '', ''),
('0001', 'WEBSHOP001R000002', 2, 'WEBSHOP001MIT202406010101', '20240601', '20240603', '2001', 'yamada', 'yamada@example.jp', '100002', '設置作業', '',
    1, '式', 8000, 8000, 0, '2024/06/20', '', '', '', '', '', ''),
('0001', 'WEBSHOP001R000003', 2, 'WEBSHOP001MIT202406050102', '20240605', '20240606', '2002', 'suzuki', 'suzuki@example.jp', '100001', 'コピー用紙 A4', '500枚×5冊',
    3, '箱', 2500, 7500, 0, '2024/06/28', 'みなと電機 第二倉庫', '', '135-0061', '東京都江東区豊洲1-1-1', '', '03-3333-3333');
