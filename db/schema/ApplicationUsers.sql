-- ユーザマスタ(BtoB): the columns that F70 (code change) renames; the programs that use it add theirs.
CREATE TABLE ApplicationUsers (
    UserKaisyaCd VARCHAR(10) NOT NULL,
    UserTokskCd VARCHAR(200) NOT NULL DEFAULT ''
);
