-- 見積履歴ヘッダ: the columns that F70 (code change) renames; the programs that use it add theirs.
CREATE TABLE DR01_MIT_HD_LOG (
    KAISYA_CD VARCHAR(10) NOT NULL,
    TOKSK_CD VARCHAR(200) NOT NULL DEFAULT '',
    JIGYOU_CD VARCHAR(200) NOT NULL DEFAULT '',
    BUKA_CD VARCHAR(200) NOT NULL DEFAULT '',
    TAN_CD VARCHAR(10) NOT NULL DEFAULT ''
);
