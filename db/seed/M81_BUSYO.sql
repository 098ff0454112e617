-- Two departments of the customers' side that a slip names (部署: the sales input's 部署コード fills 部署名 from them).
INSERT INTO M81_BUSYO (KAISYA_CD, BUSYO_CD, BUSYO_NM, BUSYO_KM, TRK_YMD, MNT_YMD, INPMAN, CNTER) VALUES
('0001', '01', '購買部', 'ｺｳﾊﾞｲﾌﾞ', '2024-04-01 09:00:00', '2024-04-01 09:00:00', '0001', 0),
('0001', '02', '経理部', 'ｹｲﾘﾌﾞ', '2024-04-01 09:00:00', '2024-04-01 09:00:00', '0001', 0);
