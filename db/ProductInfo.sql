-- ProductInfo.mdb as a SQLite file: the product row that the registration program reads.
CREATE TABLE CodeInfo (Product_Code TEXT COLLATE NOCASE, Product_Name TEXT COLLATE NOCASE);
INSERT INTO CodeInfo (Product_Code, Product_Name) VALUES ('CCNADSIM01', 'CCNADSIM');
