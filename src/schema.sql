-- The store database of AP402 (SQLite). Dates are text in the yyyy-MM-dd layout, times hh:mm.
CREATE TABLE MENUTYPE (RNo INTEGER, TypeNo INTEGER PRIMARY KEY, TypeName TEXT, Price1Cap TEXT,
  Price2Cap TEXT, Price3Cap TEXT, Remark TEXT);
CREATE TABLE MenuItem (TypeNo INTEGER, ItemNo INTEGER, ItemName TEXT, Price1 INTEGER, KPType TEXT,
  ItemType TEXT, ItemCode TEXT, Remark TEXT, PRIMARY KEY (TypeNo, ItemNo));
CREATE TABLE RPTTIMESET (ListNo INTEGER, RptTimeName TEXT, TimeB TEXT, TimeE TEXT, Remark TEXT);
CREATE TABLE po_h (OrderNo TEXT, StoreID TEXT, ShipDate TEXT, OrderDate TEXT, OrderType TEXT,
  SourceID TEXT, PayType TEXT, POSID TEXT, ShipTime TEXT, AreaCode TEXT);
CREATE TABLE po_i (OrderNo TEXT, StoreID TEXT, ShipDate TEXT, OrderDate TEXT, OrderType TEXT,
  SourceID TEXT, PayType TEXT, POSID TEXT, ShipTime TEXT, AreaCode TEXT, ListNo INTEGER,
  TypeNo INTEGER, TypeName TEXT, ItemName TEXT, PriceCap TEXT, KPType TEXT, ItemType TEXT,
  ItemCode TEXT, Qty REAL, Price REAL, Amt REAL);
CREATE TABLE ProdH (OPDate TEXT, POSID TEXT, ProdID TEXT, ProdTime TEXT, Remark TEXT, StoreID TEXT,
  UserID TEXT);
CREATE TABLE ProdI (OPDate TEXT, POSID TEXT, ProdID TEXT, ProdTime TEXT, StoreID TEXT,
  PriceType TEXT, Remark TEXT, ListNo INTEGER, TypeNo INTEGER, ItemName TEXT, ItemType TEXT,
  ItemCode TEXT, PriceCap TEXT, Qty REAL, Price REAL, Amt REAL);
CREATE TABLE PRODRPT (ProdDate TEXT, TypeNo INTEGER, ItemName TEXT, PCQty REAL);
CREATE TABLE orderi (OrderDate TEXT, OrderTime TEXT, OPDate TEXT, TypeNo INTEGER, ItemName TEXT,
  Qty REAL, DelMark TEXT);
CREATE TABLE xxCode (CodeType TEXT, Code TEXT, Dscp TEXT, FileDate TEXT);
CREATE TABLE SysParam (ParamName TEXT PRIMARY KEY, ParamValue TEXT);
