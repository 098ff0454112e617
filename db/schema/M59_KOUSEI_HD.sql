-- 構成商品マスタヘッダ: the columns that F70 (code change) renames; the programs that use it add theirs.
CREATE TABLE M59_KOUSEI_HD (
    KAISYA_CD VARCHAR(10) NOT NULL,
    KANSEIHIN_CD VARCHAR(200) NOT NULL DEFAULT ''
);
