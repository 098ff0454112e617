-- 発注履歴ボディ: the columns that F70 (code change) renames; the programs that use it add theirs.
CREATE TABLE DR22_HTU_BD_LOG (
    KAISYA_CD VARCHAR(10) NOT NULL,
    HIN_CD VARCHAR(200) NOT NULL DEFAULT '',
    SOUKO_CD VARCHAR(200) NOT NULL DEFAULT ''
);
