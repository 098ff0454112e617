-- 項目スキップテーブル: the columns that F70 (code change) renames; the programs that use it add theirs.
CREATE TABLE C11_KOUMOKU (
    KAISYA_CD VARCHAR(10) NOT NULL,
    TAN_CD VARCHAR(10) NOT NULL DEFAULT ''
);
