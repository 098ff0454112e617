-- カートリスト(BtoB): the columns that F70 (code change) renames; the programs that use it add theirs.
-- F90 (BtoB受注インポート) reads the carts in STATE 2 (取込), sets STATE 9 (キャンセル) or deletes them; MIT_YMD and
-- HTU_YMD are yyyyMMdd, RECORD_NO and MIT_NO carry a 10-character prefix that the list leaves out.
CREATE TABLE App_CartList (
    KAISYA_CD VARCHAR(10) NOT NULL,
    TOKSK_CD VARCHAR(200) NOT NULL DEFAULT '',
    HIN_CD VARCHAR(200) NOT NULL DEFAULT '',
    RECORD_NO VARCHAR(200) NOT NULL,
    STATE INTEGER NOT NULL DEFAULT 2,
    MIT_NO VARCHAR(200),
    MIT_YMD VARCHAR(8),
    HTU_YMD VARCHAR(8),
    USER_NAME VARCHAR(200),
    USER_MAIL VARCHAR(200),
    OUTHIN_NM VARCHAR(200),
    OUTHIN_NM2 VARCHAR(200),
    SUR NUMERIC(13, 3),
    TANI_NM VARCHAR(20),
    TANKA NUMERIC(15, 4),
    KIN NUMERIC(15, 0),
    TANI_JUR NUMERIC(13, 3),
    KIBOU_NOUKI_YMD VARCHAR(20),
    NOUNYU_NM1 VARCHAR(200),
    NOUNYU_NM2 VARCHAR(200),
    POST_NO VARCHAR(10),
    ADR1 VARCHAR(200),
    ADR2 VARCHAR(200),
    TELNO VARCHAR(20),
    PRIMARY KEY (RECORD_NO)
);
