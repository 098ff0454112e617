-- Customer 2001 prints its own code and name for the A5 notebook.
INSERT INTO M09_TOKSK_HIN_INSATU (KAISYA_CD, TOKSK_CD, HIN_CD, OUTHIN_CD, HIN_NM, HIN_NM2) VALUES
('0001', '2001', '000002', 'SN-A5', 'ノートＡ５（サンプル商店品番）', '方眼罫');
