-- 担当者権限マスタ: a staff member's rights on a program, KYOKA_KBN bits 1 use 2 add 4 edit 8 delete 16 view 32 run.
CREATE TABLE M30_KENGEN (
    KAISYA_CD   VARCHAR(10)  NOT NULL,
    TAN_CD      VARCHAR(10)  NOT NULL,
    PG_ID       VARCHAR(10)  NOT NULL,
    KYOKA_KBN   INTEGER      NOT NULL DEFAULT 0,
    TRK_YMD     TIMESTAMP(3),
    MNT_YMD     TIMESTAMP(3),
    INPMAN      VARCHAR(10)  NOT NULL DEFAULT '',
    CNTER       INTEGER      NOT NULL DEFAULT 0,
    PRIMARY KEY (KAISYA_CD, TAN_CD, PG_ID)
);
