-- 起動中プログラム: the program screens open on each terminal (TANID) and their window handles.
CREATE TABLE C14_ACTIVE_PG (
    KAISYA_CD   VARCHAR(10)    NOT NULL,
    TANID       VARCHAR(10)    NOT NULL,
    PG_ID       VARCHAR(10)    NOT NULL,
    HWND        NUMERIC(20, 0) NOT NULL DEFAULT 0,
    INPMAN      VARCHAR(10)    NOT NULL DEFAULT '',
    TRK_YMD     TIMESTAMP(3),
    PRIMARY KEY (KAISYA_CD, TANID, PG_ID)
);
