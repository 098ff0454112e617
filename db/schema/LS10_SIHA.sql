-- 支払締切データ: the payees of the last payment closing (LS10), one row each, with their opening balance; F70 (code
-- change) renames its codes.
CREATE TABLE LS10_SIHA (
    KAISYA_CD     VARCHAR(10)    NOT NULL,
    SIHSK_CD      VARCHAR(200)   NOT NULL DEFAULT '',
    EIG_TNT_CD    VARCHAR(200)   NOT NULL DEFAULT '',
    SIRSK_BNR_CD1 VARCHAR(200)   NOT NULL DEFAULT '',
    ST_SHZN_YMD2  VARCHAR(10)    NOT NULL DEFAULT '',
    ST_SHZN_KIN2  NUMERIC(19,4)  NOT NULL DEFAULT 0,
    TIKU_CD       VARCHAR(200)   NOT NULL DEFAULT '',
    TRK_YMD       TIMESTAMP(3),
    MNT_YMD       TIMESTAMP(3),
    INPMAN        VARCHAR(10)    NOT NULL DEFAULT '',
    PRIMARY KEY (KAISYA_CD, SIHSK_CD)
);
