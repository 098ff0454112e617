-- 仕入先別商品単価マスタ: the columns that F70 (code change) renames; the programs that use it add theirs.
CREATE TABLE M55_SIRSK_HIN_TNK (
    KAISYA_CD VARCHAR(10) NOT NULL,
    SIRSK_CD VARCHAR(200) NOT NULL DEFAULT '',
    HIN_CD VARCHAR(200) NOT NULL DEFAULT ''
);
