-- LP2545 database (PostgreSQL in place of the Oracle server).
-- NVL, the Oracle function that the program's SQL uses.
CREATE OR REPLACE FUNCTION nvl(anyelement, anyelement) RETURNS anyelement
    AS 'SELECT COALESCE($1, $2)' LANGUAGE sql IMMUTABLE;

-- Masters
CREATE TABLE kaisya (cd integer PRIMARY KEY, nm varchar(40) NOT NULL);
CREATE TABLE tenpo  (kaisya integer, cd integer, nm varchar(40) NOT NULL, PRIMARY KEY (kaisya, cd));
CREATE TABLE bumon  (kaisya integer, cd integer, nm varchar(40) NOT NULL, PRIMARY KEY (kaisya, cd));
CREATE TABLE siire  (kaisya integer, cd integer, nm varchar(40) NOT NULL, PRIMARY KEY (kaisya, cd));
CREATE TABLE tanto  (kaisya integer, cd integer, nm varchar(40) NOT NULL, PRIMARY KEY (kaisya, cd));
CREATE TABLE hinban (kaisya integer, hinban varchar(15), nm varchar(40) NOT NULL, PRIMARY KEY (kaisya, hinban));
CREATE TABLE color  (kaisya integer, cd integer, nm varchar(20) NOT NULL, PRIMARY KEY (kaisya, cd));
CREATE TABLE size   (kaisya integer, cd integer, nm varchar(20) NOT NULL, PRIMARY KEY (kaisya, cd));
-- Products: one code per maker, 品番, colour and size; syokai = first delivery date yyyymmdd
CREATE TABLE syohn  (kaisya integer, cd bigint, maker integer NOT NULL, hinban varchar(15) NOT NULL,
                     color integer NOT NULL, size integer NOT NULL, bumon integer NOT NULL,
                     siire integer NOT NULL, syokai integer NOT NULL, PRIMARY KEY (kaisya, cd));
-- Message texts read by clsCommDB.FncGET_MSG
CREATE TABLE msgmf  (no integer PRIMARY KEY, msg varchar(200) NOT NULL);

-- Movements, hdate yyyymmdd: sales (out), purchases (in), transfers (signed: + in, - out)
CREATE TABLE urtzm (kaisya integer, tenpo integer, hdate integer, syohn bigint, kosu numeric(9) NOT NULL);
CREATE TABLE sitzm (kaisya integer, tenpo integer, hdate integer, syohn bigint, kosu numeric(9) NOT NULL);
CREATE TABLE idotz (kaisya integer, tenpo integer, hdate integer, syohn bigint, kosu numeric(9) NOT NULL);
CREATE INDEX urtzm_idx_3 ON urtzm (kaisya, hdate, tenpo);
CREATE INDEX sitzm_idx_3 ON sitzm (kaisya, hdate, tenpo);
CREATE INDEX idotz_idx_3 ON idotz (kaisya, hdate, tenpo);
