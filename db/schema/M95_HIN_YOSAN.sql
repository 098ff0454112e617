-- 商品予算マスタ: the columns that F70 (code change) renames; the programs that use it add theirs.
CREATE TABLE M95_HIN_YOSAN (
    KAISYA_CD VARCHAR(10) NOT NULL,
    HIN_CD VARCHAR(200) NOT NULL DEFAULT ''
);
