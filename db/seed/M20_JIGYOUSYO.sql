-- One office, 01 本社, that the departments belong to (担当者登録 M29 adds more).
INSERT INTO M20_JIGYOUSYO (KAISYA_CD, JIGYOU_CD, JIGYOU_NM, JIGYOU_RM, PRINT_MOJI1, PRINT_MOJI2, TRK_YMD, MNT_YMD, INPMAN, CNTER) VALUES
('0001', '01', '本社', '本社', '株式会社サンプル商事', '東京都千代田区千代田1-1', '2024-04-01 09:00:00', '2024-04-01 09:00:00', '0001', 0);
