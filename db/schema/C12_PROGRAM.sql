-- プログラムマスタ: the programs of a company; SIYO_KBN 1 = in use (運用設定 switches programs with it).
CREATE TABLE C12_PROGRAM (
    KAISYA_CD   VARCHAR(10)  NOT NULL,
    PG_ID       VARCHAR(10)  NOT NULL,
    PG_NM       VARCHAR(50)  NOT NULL DEFAULT '',
    SIYO_KBN    INTEGER      NOT NULL DEFAULT 1,
    TRK_YMD     TIMESTAMP(3),
    MNT_YMD     TIMESTAMP(3),
    INPMAN      VARCHAR(10)  NOT NULL DEFAULT '',
    CNTER       INTEGER      NOT NULL DEFAULT 0,
    PRIMARY KEY (KAISYA_CD, PG_ID)
);
