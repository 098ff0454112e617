-- 得意先予算マスタ: the columns that F70 (code change) renames; the programs that use it add theirs.
CREATE TABLE M91_TOKSK_YOSAN (
    KAISYA_CD VARCHAR(10) NOT NULL,
    TOKSK_CD VARCHAR(200) NOT NULL DEFAULT ''
);
