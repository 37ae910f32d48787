-- Shop template (nick.tpl): every new shop file is a copy of it. ShopDB.CheckDB adds the rest
-- (Brand, scid, Huohao, kcamount, jh, tblShopEx, tblitemcategory, tblitemproperty) on first open.
create table tblShop(nick varchar(100), url varchar(255), ItemCount integer, TotalPrice double, TotalPrice1 double,
  lastUpdate datetime, UpdateDate datetime, prover varchar(10) default '1.0');
create table tblTaoBaoItem(itemid integer primary key, url varchar(255), title varchar(255), Price double,
  priceType varchar(20), remaindate varchar(50), State varchar(10), TradeUrl varchar(255), ViewCount integer,
  CollectionCount integer, lastUpdate datetime, UpdateDate datetime, tradecount3 integer default 0);
create table tblTaoBaoTrade(itemid integer, buyernick varchar(100), buyernickLevel varchar(20), Price double,
  amount integer, tradedate datetime);
create index idxTradeItem on tblTaoBaoTrade(itemid, tradedate);
