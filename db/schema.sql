CREATE TABLE materials (MaterialID INT PRIMARY KEY, MaterialCode VARCHAR(50), MaterialName VARCHAR(200), UnitName VARCHAR(50));
CREATE TABLE materialcurrentstock (ShopID INT, MaterialID INT, CurrentAmount DECIMAL(18,4), PRIMARY KEY (ShopID, MaterialID));
CREATE TABLE docdetail (DocumentID INT, ShopID INT, MaterialID INT, Amount DECIMAL(18,4));
CREATE TABLE requestpreparebatchdetail (DocumentID INT, ShopID INT, ToShopID INT, MaterialID INT, Amount DECIMAL(18,4));
