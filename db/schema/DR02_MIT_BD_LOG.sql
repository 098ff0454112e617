-- 見積履歴ヘッダ: the columns that F70 (code change) renames; the programs that use it add theirs.
CREATE TABLE DR02_MIT_BD_LOG (
    KAISYA_CD VARCHAR(10) NOT NULL,
    SIRSK_CD VARCHAR(200) NOT NULL DEFAULT '',
    HIN_CD VARCHAR(200) NOT NULL DEFAULT '',
    SOUKO_CD VARCHAR(200) NOT NULL DEFAULT ''
);
