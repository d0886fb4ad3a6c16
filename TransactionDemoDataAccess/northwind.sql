-- The northwind tables and columns that TransactionDemo uses, with a few made-up rows.
-- Customers.CreditCard holds the card number that a sale checks with the Luhn checksum.
CREATE TABLE Customers (CustomerID NCHAR(5) PRIMARY KEY, CompanyName NVARCHAR(40) NOT NULL, CreditCard NVARCHAR(20));
CREATE TABLE Products (ProductID INTEGER PRIMARY KEY, ProductName NVARCHAR(40) NOT NULL, UnitPrice MONEY DEFAULT 0, UnitsInStock SMALLINT DEFAULT 0 CHECK (UnitsInStock >= 0));
CREATE TABLE Orders (OrderID INTEGER PRIMARY KEY, CustomerID NCHAR(5) REFERENCES Customers, OrderDate DATETIME);
CREATE TABLE [Order Details] (OrderID INT NOT NULL REFERENCES Orders, ProductID INT NOT NULL REFERENCES Products, UnitPrice MONEY NOT NULL, Quantity SMALLINT NOT NULL, Discount REAL NOT NULL DEFAULT 0, PRIMARY KEY (OrderID, ProductID));

INSERT INTO Customers VALUES ('BLUEB', 'Blue Bird Traders', '4111111111111111');
INSERT INTO Customers VALUES ('CORNR', 'Corner Grocery', '5500000000000004');
INSERT INTO Customers VALUES ('NOPAY', 'No Pay Imports', '4111111111111112');
INSERT INTO Products VALUES (1, 'Green Tea', 18, 40);
INSERT INTO Products VALUES (2, 'Maple Syrup', 10.5, 25);
INSERT INTO Products VALUES (3, 'Rye Bread', 3.25, 60);
INSERT INTO Products VALUES (4, 'Blue Cheese', 21, 12);
