-- 入出庫ボディ: the columns that F70 (code change) renames; the programs that use it add theirs.
CREATE TABLE D42_NYUSYU_BD (
    KAISYA_CD VARCHAR(10) NOT NULL,
    DATA_NO INTEGER NOT NULL DEFAULT 0,
    HIN_CD VARCHAR(200) NOT NULL DEFAULT ''
);
