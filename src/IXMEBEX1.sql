-- The database IXMEBEX1 (C:\IXMEBEX\DB\IXMEBEX1.accdb). The forms read the columns by index,
-- so their order is fixed.
CREATE TABLE Receipt (Lineid INTEGER PRIMARY KEY AUTOINCREMENT, DateofSale TEXT, Booth TEXT(4), Item TEXT(40), SalesAmt CURRENCY, Status INTEGER, [Update] TEXT);
CREATE TABLE Booths (ID INTEGER PRIMARY KEY AUTOINCREMENT, Booth TEXT(4), [Desc] TEXT, Rent CURRENCY);
