-- 得意先納入先商品数量別単価マスタ: the columns that F70 (code change) renames; the programs that use it add theirs.
CREATE TABLE M56_T_N_HIN_SUR_TNK (
    KAISYA_CD VARCHAR(10) NOT NULL,
    TOKSK_CD VARCHAR(200) NOT NULL DEFAULT '',
    HIN_CD VARCHAR(200) NOT NULL DEFAULT '',
    NOUNYU_CD VARCHAR(200) NOT NULL DEFAULT ''
);
