-- 担当者予算マスタ: the columns that F70 (code change) renames; the programs that use it add theirs.
CREATE TABLE M93_TANTO_YOSAN (
    KAISYA_CD VARCHAR(10) NOT NULL,
    TAN_CD VARCHAR(10) NOT NULL DEFAULT ''
);
