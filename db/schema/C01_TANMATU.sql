-- 端末マスタ: one row a terminal (RISID); the menu blanks its login columns with ' ' (CHAR: ' ' = '').
CREATE TABLE C01_TANMATU (
    RISID           CHAR(10)     NOT NULL PRIMARY KEY,
    ACTKBN          INTEGER      NOT NULL DEFAULT 0,
    TANID           CHAR(10)     NOT NULL DEFAULT ' ',
    NETBIOS         CHAR(50)     NOT NULL DEFAULT ' ',
    PG_ID           CHAR(10)     NOT NULL DEFAULT ' ',
    PG_NM           CHAR(50)     NOT NULL DEFAULT ' ',
    KAISYA_CD       CHAR(10)     NOT NULL DEFAULT ' ',
    KETDAY          CHAR(20)     NOT NULL DEFAULT ' ',
    INPMAN          CHAR(10)     NOT NULL DEFAULT ' ',
    YUKO_LIMIT_YMD  CHAR(8)      NOT NULL DEFAULT '99991231',
    TRK_YMD         TIMESTAMP(3),
    MNT_YMD         TIMESTAMP(3),
    CNTER           INTEGER      NOT NULL DEFAULT 0
);
