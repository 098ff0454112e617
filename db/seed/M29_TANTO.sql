-- One staff member, 0001, the end approver of every kind of slip.
INSERT INTO M29_TANTO (KAISYA_CD, TAN_CD, TAN_NM, TAN_RM, SIYO_KBN, MIT_END_APPROVER_MAIN, JYU_END_APPROVER_MAIN, URI_END_APPROVER_MAIN, HTU_END_APPROVER_MAIN, SIR_END_APPROVER_MAIN, TRK_YMD, MNT_YMD, INPMAN, CNTER) VALUES
('0001', '0001', '販売 太郎', '販売', 1, '0001', '0001', '0001', '0001', '0001', '2024-04-01 09:00:00', '2024-04-01 09:00:00', '0001', 0);
-- 0001 sends the approval mails through the local SMTP stand-in (stubs/Smtp, account hanbai); 0002 asks 0001 to approve
-- its slips (承認確認 F81).
UPDATE M29_TANTO SET MAIL = 'hanbai@miterio.localhost', MAIL_ACCOUNT = 'hanbai', MAIL_PASS = 'hanbai-pass' WHERE KAISYA_CD = '0001' AND TAN_CD = '0001';
INSERT INTO M29_TANTO (KAISYA_CD, TAN_CD, TAN_NM, TAN_RM, SIYO_KBN, MAIL, MIT_END_APPROVER_MAIN, JYU_END_APPROVER_MAIN, URI_END_APPROVER_MAIN, HTU_END_APPROVER_MAIN, SIR_END_APPROVER_MAIN, TRK_YMD, MNT_YMD, INPMAN, CNTER) VALUES
('0001', '0002', '営業 花子', '営業', 1, 'eigyo@miterio.localhost', '0001', '0001', '0001', '0001', '0001', '2024-04-01 09:00:00', '2024-04-01 09:00:00', '0001', 0);
-- Both belong to department 0001 (営業部, office 01): 担当者登録 (M29) saves a staff row only with its department.
UPDATE M29_TANTO SET BUKA_CD = '0001' WHERE KAISYA_CD = '0001' AND TAN_CD IN ('0001', '0002');
