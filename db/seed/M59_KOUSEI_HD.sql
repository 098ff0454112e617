-- Parts list of the finished product 000021 (D61 生産入力 builds a production slip's lines from it).
INSERT INTO M59_KOUSEI_HD (KAISYA_CD, KANSEIHIN_CD) VALUES
('0001', '000021');
