-- 採番管理: one row per company and slip class (DEN_BNR: 0 発注, 1 仕入, 4 受注, 5 売上, 7 入出庫, A 生産, C 見積, J 受発注共通).
-- SAIBANHOU 0 年月 1 年 2 累計 3 入力; KIKAN the period of DEN_NO (yyyyMM / yyyy / ''); DATA_NO the last data key;
-- MIN_NO/MAX_NO the data keys this numbering covers (MAX_NO 0: no upper end).
CREATE TABLE C05_SAIBAN (
    KAISYA_CD   VARCHAR(10)    NOT NULL,
    DEN_BNR     VARCHAR(2)     NOT NULL,
    DEN_BNR_NM  VARCHAR(40)    NOT NULL DEFAULT '',
    SAIBANHOU   INTEGER        NOT NULL DEFAULT 2,
    KIKAN       VARCHAR(6)     NOT NULL DEFAULT '',
    DATA_NO     INTEGER        NOT NULL DEFAULT 0,
    DEN_NO      INTEGER        NOT NULL DEFAULT 0,
    MIN_NO      INTEGER        NOT NULL DEFAULT 1,
    MAX_NO      INTEGER        NOT NULL DEFAULT 0,
    TRK_YMD     TIMESTAMP(3),
    MNT_YMD     TIMESTAMP(3),
    INPMAN      VARCHAR(10)    NOT NULL DEFAULT '',
    CNTER       INTEGER        NOT NULL DEFAULT 0,
    PRIMARY KEY (KAISYA_CD, DEN_BNR)
);
