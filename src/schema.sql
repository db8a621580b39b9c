-- Tables of the local and of the store database (both PostgreSQL). InvE is made by the program.
CREATE TABLE ocheck (
  checkno varchar(20), opdate date, tableno varchar(10), persons integer,
  amount numeric(12,2), filedate timestamp);
CREATE TABLE orderh (
  checkno varchar(20), orderno integer, opdate date, amount numeric(12,2), filedate timestamp);
CREATE TABLE orderi (
  refcheckno varchar(20), orderno integer, listno integer, opdate date, itemno varchar(20),
  itemname varchar(40), qty numeric(10,2), price numeric(12,2), filedate timestamp);
CREATE TABLE invoice (
  invno varchar(10), checkno varchar(20), opdate date, amount numeric(12,2), filedate timestamp);
CREATE TABLE menutype (
  typeno varchar(10), typename varchar(40), price1cap varchar(20), price2cap varchar(20),
  price3cap varchar(20), discount numeric(5,2), remark varchar(40),
  filedate timestamp, upddate timestamp);
CREATE TABLE menuitem (
  typeno varchar(10), itemno varchar(20), itemname varchar(40), itemcode varchar(20),
  itemtype varchar(10), price1 numeric(12,2), price2 numeric(12,2), price3 numeric(12,2),
  kptype varchar(10), opencode varchar(10), imgfile varchar(100), remark varchar(40),
  ctrlflag varchar(20), availtime varchar(40), filedate timestamp, upddate timestamp);
CREATE TABLE menunote (
  typeno varchar(10), listno integer, itemnote varchar(40), remark varchar(40),
  filedate timestamp, upddate timestamp);
CREATE TABLE sysparam (paramname varchar(40) PRIMARY KEY, paramvalue varchar(200));
