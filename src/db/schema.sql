-- AP401 database: the tables and columns the program's SQL uses.
CREATE TABLE PARAMS (ParamName text PRIMARY KEY, ParamValue text);

CREATE TABLE PRODRPT (
  RNo serial PRIMARY KEY, ProdDate date, ItemName text, Price numeric,
  BBQty numeric, Qty numeric, InQty numeric, OutQty numeric, GQty numeric, TQty numeric,
  ODQty numeric, SaleQty numeric, SaleAmt numeric, PCQty numeric, PCAmt numeric,
  AdjustQty numeric, Remark text);

CREATE TABLE MENUTYPE (TypeNo integer, TypeName text, Remark text);

CREATE TABLE MENUITEM (
  ItemName text, ItemCode text, ItemNo integer, TypeNo integer, KPType text,
  ItemType text, OpenCode text, Price1 numeric, Remark text);

CREATE TABLE ORDERI (
  RNo serial PRIMARY KEY, OrderDate date, OPDate date, OrderPID text, RefCheckNo text,
  OrderTime text, ItemName text, Qty numeric, Price numeric, Amt numeric, PriceType text,
  PriceCap text, Remark text, TypeNo text, POSID text, FileDate timestamp, UpdDate timestamp,
  DelMark text, RefKPType text);

CREATE TABLE PRODI (
  RNo serial PRIMARY KEY, OPDate date, ProdID text, ProdTime text, ItemName text, Qty numeric,
  PriceType text, PriceCap text, Remark text, TypeNo text, POSID text,
  FileDate timestamp, UpdDate timestamp);

CREATE TABLE XXCODE (CodeType text, Code text, Dscp text);

CREATE TABLE MATLIST (MatName text, MatNo text, MatPrice numeric);

-- len() as the program's SQL calls it.
CREATE FUNCTION len(text) RETURNS integer AS 'SELECT length($1)' LANGUAGE sql IMMUTABLE;

INSERT INTO PARAMS VALUES ('OPDate', to_char(current_date, 'YYYY/MM/DD')), ('StoreID', '001'), ('CustApp', '');
