-- LP2548: the tables the program and the suite's stand-in libraries read, on PostgreSQL (which
-- stands in for the suite's Oracle database), with the messages and company 1's system master.

CREATE TABLE TENPO (                -- stores
    KAISYA  integer     NOT NULL,
    CD      integer     NOT NULL,
    NAME    varchar(40) NOT NULL,
    PRIMARY KEY (KAISYA, CD)
);

CREATE TABLE TANTO (                -- staff
    KAISYA  integer     NOT NULL,
    CD      bigint      NOT NULL,
    NAME    varchar(40) NOT NULL,
    PRIMARY KEY (KAISYA, CD)
);

CREATE TABLE HINBAN (               -- article numbers
    KAISYA  integer     NOT NULL,
    HINBAN  varchar(15) NOT NULL,
    NAME    varchar(60) NOT NULL,
    PRIMARY KEY (KAISYA, HINBAN)
);

CREATE TABLE SYSTM (                -- system master
    KAISYA  integer PRIMARY KEY,
    HASU    integer NOT NULL DEFAULT 0,     -- rounding
    HAJIME  integer NOT NULL,               -- first month of the fiscal year
    SIME    integer NOT NULL                -- closing day; 0 or 28 and over: month end
);

CREATE TABLE SNAME (                -- named options
    KAISYA  integer     NOT NULL,
    MAIN    integer     NOT NULL,
    SUB     bigint      NOT NULL,
    NM      varchar(40) NOT NULL DEFAULT '',
    VALUE1  numeric     NOT NULL DEFAULT 0,
    VALUE2  numeric     NOT NULL DEFAULT 0,
    PRIMARY KEY (KAISYA, MAIN, SUB)
);

CREATE TABLE MSG (                  -- messages by number
    NO      integer PRIMARY KEY,
    MSG1    varchar(200) NOT NULL
);

-- Daily totals: one row per day, store, product, free category and item (KOUMOKU).
CREATE TABLE SYUKEI (
    YMD     integer NOT NULL,               -- yyyymmdd
    TENPO   integer NOT NULL,
    SYOHN   bigint  NOT NULL,
    FRKUBN  integer NOT NULL DEFAULT 0,
    KOUMOKU integer NOT NULL,
    KOSU    numeric NOT NULL DEFAULT 0,     -- quantity
    DKEI    numeric NOT NULL DEFAULT 0,     -- cost amount
    UKEI    numeric NOT NULL DEFAULT 0,     -- selling amount
    URKEI   numeric NOT NULL DEFAULT 0,     -- sales amount
    KSUU    numeric NOT NULL DEFAULT 0,     -- customers
    NKEI    numeric NOT NULL DEFAULT 0,     -- discounts
    PRIMARY KEY (YMD, TENPO, SYOHN, FRKUBN, KOUMOKU)
);

CREATE SEQUENCE PRINT_SEQ MINVALUE 1 MAXVALUE 999 CYCLE;

INSERT INTO SYSTM (KAISYA, HASU, HAJIME, SIME) VALUES (1, 0, 2, 0);

INSERT INTO MSG (NO, MSG1) VALUES
    (15, '対象データが存在しません。'),
    (17, '実行条件に誤りがあります。'),
    (20, 'ファイルの出力に失敗しました。'),
    (21, 'ＥＸＣＥＬ出力を中止しました。'),
    (22, 'ＰＤＦ出力を中止しました。'),
    (23, '拡張子が（．ＰＤＦ）ではありません。'),
    (29, 'ＰＤＦを出力しました。'),
    (37, '時間がかかる処理を行っています...そのままお待ちください...'),
    (87, '該当なし'),
    (90, '画面定義ファイルを読み込めませんでした。');
