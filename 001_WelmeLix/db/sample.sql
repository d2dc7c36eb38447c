-- A little sample data for the order database: a region, a distributor, a client (login "demo", password "demo123"),
-- album products for the horizontal album (AlbumID 10) and the vertical one (AlbumID 1), a shipping method, a prepaid card
-- and one unpaid order (OrderID 1, 50 to pay).
INSERT INTO Regions (RegionID, RegionName, Coin) VALUES (1, 'Local', 'USD');
INSERT INTO Distributors (DistrCode, RegionID, DistrName, Email) VALUES (1, 1, 'Local lab', 'lab@localhost');
INSERT INTO Clients (ClientCode, DistrCode, ClientName, Address, City, Zip, Country, Tel1, Email, LoginName, Password, CreateDate)
  VALUES ('c1001', 1, 'Demo Client', '1 Main St', 'Springfield', '12345', 'USA', '555-0100', 'demo@localhost', 'demo', 'demo123', '01/01/2024 10:00');
INSERT INTO ShippingMethods (ShippingID, RegionID, ShippName, ShippNameEn, Price) VALUES (1, 1, 'Pickup', 'Pickup at the lab', 0), (2, 1, 'Post', 'Post', 5);
INSERT INTO Stock (ItemCode, ItemName) VALUES ('CV1', 'Leather cover'), ('CV2', 'Linen cover'), ('BX1', 'Gift box');
INSERT INTO Products (AlbumID, RegionID, SizeID, ProductIndex, ItemCode, ProductName, Price, PricePage) VALUES
  (10, 1, 1, 0, '', '30x20 album', 40, 2), (10, 1, 1, 1, '', 'Cover', 0, 0), (10, 1, 1, 1, 'CV1', 'Leather cover', 15, 0),
  (10, 1, 1, 1, 'CV2', 'Linen cover', 10, 0), (10, 1, 1, 2, '', 'Box', 0, 0), (10, 1, 1, 2, 'BX1', 'Gift box', 8, 0),
  (1, 1, 2, 0, '', '20x30 album', 40, 2), (1, 1, 2, 1, '', 'Cover', 0, 0), (1, 1, 2, 1, 'CV1', 'Leather cover', 15, 0);
INSERT INTO PrepayCards (CardNumber, CardPassword, MoneyBag) VALUES ('5000', 'PASS1', 30);
INSERT INTO Orders (OrderID, AlbumID, RegionID, ClientCode, Event, OrderDate, DateIn, DateOut, ShippingID, ShippingPrice, SubPrice, TotalPrice, Pay, Notes, SourcePath, Priority)
  VALUES (1, 10, 1, 'c1001', 'Wedding', '02/01/2024 10:00', '02/01/2024 10:00', '16/01/2024 10:00', 1, 0, 50, 50, 50, '', 'demo_2024', 3);
INSERT INTO OrdersHeader (OrderID, ItemIndex, QuantityIndex, Status) VALUES (1, 0, 1, 1);
INSERT INTO OrdersBody (OrderID, ItemIndex, SizeID, ProductIndex, ItemCode, Quantity) VALUES (1, 0, 1, 1, 'CV1', 1);
