-- 支払締切データ: the columns that F70 (code change) renames; the programs that use it add theirs.
CREATE TABLE LS10_SIHA (
    KAISYA_CD VARCHAR(10) NOT NULL,
    SIHSK_CD VARCHAR(200) NOT NULL DEFAULT '',
    EIG_TNT_CD VARCHAR(200) NOT NULL DEFAULT '',
    TIKU_CD VARCHAR(200) NOT NULL DEFAULT ''
);
