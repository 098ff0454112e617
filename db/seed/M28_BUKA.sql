-- One department, 0001 営業部 of office 01; a new staff row of 担当者登録 (M29) starts in the first department.
INSERT INTO M28_BUKA (KAISYA_CD, BUKA_CD, BUKA_NM, BUKA_RM, JIGYOU_CD, TRK_YMD, MNT_YMD, INPMAN, CNTER) VALUES
('0001', '0001', '営業部', '営業', '01', '2024-04-01 09:00:00', '2024-04-01 09:00:00', '0001', 0);
