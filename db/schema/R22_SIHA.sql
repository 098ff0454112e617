-- 仕入先支払累計: the columns that F70 (code change) renames; the programs that use it add theirs.
CREATE TABLE R22_SIHA (
    KAISYA_CD VARCHAR(10) NOT NULL,
    SIRSK_CD VARCHAR(200) NOT NULL DEFAULT '',
    SIHSK_CD VARCHAR(200) NOT NULL DEFAULT '',
    JIGYOU_CD VARCHAR(200) NOT NULL DEFAULT ''
);
