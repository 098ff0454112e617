-- The company's bank account that the invoices (DL18) name for transfers.
INSERT INTO M24_KOZA (KAISYA_CD, KOZA_CD, KOZA_NM, KOZA_SYU, KOZA_NO, BANK_CD, BANK_KM, SITEN_CD, SITEN_KM, KANAMEIGI, TRK_YMD, MNT_YMD, INPMAN, CNTER) VALUES
('0001', '01', 'みずほ銀行 本店', 2, '1234567', '0001', 'ﾐｽﾞﾎ', '100', 'ﾎﾝﾃﾝ', 'ｶ)ｻﾝﾌﾟﾙｼｮｳｼﾞ', '2024-06-01 09:00:00', '2024-06-01 09:00:00', '0001', 0);
