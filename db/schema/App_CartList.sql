-- カートリスト(BtoB): the columns that F70 (code change) renames; the programs that use it add theirs.
CREATE TABLE App_CartList (
    KAISYA_CD VARCHAR(10) NOT NULL,
    TOKSK_CD VARCHAR(200) NOT NULL DEFAULT '',
    HIN_CD VARCHAR(200) NOT NULL DEFAULT ''
);
