-- 運用設定M(BtoB): the columns that F70 (code change) renames; the programs that use it add theirs.
CREATE TABLE App_UnyoList (
    KAISYA_CD VARCHAR(10) NOT NULL,
    SOUKO_CD VARCHAR(200) NOT NULL DEFAULT ''
);
