-- Replacement for the shop's database server: the tables this program reads (PostgreSQL).
-- Dates are eight-digit yyyyMMdd integers. Safe to run again: it drops the tables first.
DROP TABLE IF EXISTS msg, systm, tenpo, tanto, bumon, maker, siire, sname, syohn, siire_t, siire_m;

CREATE TABLE msg (no integer PRIMARY KEY, msg1 varchar(200) NOT NULL);
CREATE TABLE systm (kaisya integer PRIMARY KEY, hajime integer NOT NULL, sime integer NOT NULL,
    nm varchar(60) NOT NULL, addr1 varchar(60) NOT NULL, addr2 varchar(60) NOT NULL, tel varchar(20) NOT NULL);
CREATE TABLE tenpo (kaisya integer, cd integer, nm varchar(60) NOT NULL, PRIMARY KEY (kaisya, cd));
CREATE TABLE tanto (kaisya integer, cd bigint, nm varchar(60) NOT NULL, PRIMARY KEY (kaisya, cd));
CREATE TABLE bumon (kaisya integer, cd integer, nm varchar(60) NOT NULL, PRIMARY KEY (kaisya, cd));
CREATE TABLE maker (kaisya integer, cd integer, nm varchar(60) NOT NULL, PRIMARY KEY (kaisya, cd));
-- sougaku 1 = 総額仕入 (tax included), otherwise 外税仕入; cyouai 1 = a 帳合 supplier
CREATE TABLE siire (kaisya integer, cd integer, nm varchar(60) NOT NULL,
    sougaku integer NOT NULL DEFAULT 0, cyouai integer NOT NULL DEFAULT 0, PRIMARY KEY (kaisya, cd));
-- name master: main 999 sub 28 帳合 flag, sub 40 product store lock; main 6 sizes; main 8 colours;
-- mains 701-799 size patterns (pattern = main - 700; subs 1-10 hold the size codes in value1)
CREATE TABLE sname (kaisya integer, main integer, sub bigint, nm varchar(60) NOT NULL DEFAULT '',
    value1 numeric(13, 2) NOT NULL DEFAULT 0, PRIMARY KEY (kaisya, main, sub));
CREATE TABLE syohn (kaisya integer, tenpo integer, cd bigint, nm varchar(60) NOT NULL, PRIMARY KEY (kaisya, tenpo, cd));
-- one row per purchase slip
CREATE TABLE siire_t (kaisya integer, tenpo integer, s_date integer, kubn integer, seq integer,
    denp integer NOT NULL, ddate integer NOT NULL, siire integer NOT NULL, cyouai integer NOT NULL DEFAULT 0,
    tanto bigint NOT NULL, tkosu numeric(11, 2) NOT NULL, tdkein numeric(13, 2) NOT NULL, tukein numeric(13, 2) NOT NULL,
    PRIMARY KEY (kaisya, tenpo, s_date, kubn, seq));
-- one row per size of a slip line
CREATE TABLE siire_m (kaisya integer, tenpo integer, s_date integer, kubn integer, seq integer,
    mgyo integer, gyo integer, siire integer NOT NULL, maker integer NOT NULL, hinban varchar(20) NOT NULL,
    bumon integer NOT NULL, color varchar(10) NOT NULL, itak integer NOT NULL DEFAULT 0,
    dkinn numeric(11, 2) NOT NULL, ukinn numeric(11, 2) NOT NULL, sizepat integer NOT NULL, kisetu integer NOT NULL,
    mpos integer NOT NULL, sizeno integer NOT NULL, kosu numeric(11, 2) NOT NULL,
    dkein numeric(13, 2) NOT NULL, ukein numeric(13, 2) NOT NULL,
    PRIMARY KEY (kaisya, tenpo, s_date, kubn, seq, mgyo, gyo));
