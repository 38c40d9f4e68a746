-- The program's database for SQLite, with a few customers, products and orders.
-- Make it with: sqlite3 ChildUpdateParentExample.db < src/Database.sql
CREATE TABLE Customers (
    cust_pk INTEGER PRIMARY KEY AUTOINCREMENT,
    cust_FirstName VARCHAR(30) NOT NULL DEFAULT '',
    cust_MiddleName VARCHAR(30) NOT NULL DEFAULT '',
    cust_LastName VARCHAR(30) NOT NULL DEFAULT '');

CREATE TABLE Products (
    prod_pk INTEGER PRIMARY KEY AUTOINCREMENT,
    prod_Name VARCHAR(50) NOT NULL DEFAULT '');

CREATE TABLE Orders (
    or_pk INTEGER PRIMARY KEY AUTOINCREMENT,
    or_cust_pk INTEGER NOT NULL DEFAULT 0,
    or_ponumber VARCHAR(25) NOT NULL DEFAULT '',
    or_Created DATETIME NOT NULL,
    or_Version INTEGER NOT NULL DEFAULT 0,
    ReceivedDate DATETIME,
    or_TotalQuantity FLOAT NOT NULL DEFAULT 0);

CREATE TABLE OrderItems (
    orit_pk INTEGER PRIMARY KEY AUTOINCREMENT,
    orit_or_pk INTEGER NOT NULL,
    orit_prod_pk INTEGER NOT NULL DEFAULT 0,
    orit_Quantity FLOAT NOT NULL DEFAULT 0,
    orit_Created DATETIME NOT NULL,
    orit_Version INTEGER NOT NULL DEFAULT 0);

INSERT INTO Customers (cust_FirstName, cust_MiddleName, cust_LastName) VALUES
    ('Ada', 'M', 'Baker'),
    ('Carl', '', 'Dunn'),
    ('Eve', 'R', 'Fischer');

INSERT INTO Products (prod_Name) VALUES
    ('Hex bolt M8'),
    ('Washer 8 mm'),
    ('Wing nut M8');

INSERT INTO Orders (or_cust_pk, or_ponumber, or_Created, or_Version, ReceivedDate, or_TotalQuantity) VALUES
    (1, 'PO-1001', '2026-11-02 00:00:00', 0, '2026-11-09 00:00:00', 7),
    (2, 'PO-1002', '2026-11-20 00:00:00', 0, NULL, 10),
    (3, 'PO-1003', '2026-12-01 00:00:00', 0, NULL, 0);

INSERT INTO OrderItems (orit_or_pk, orit_prod_pk, orit_Quantity, orit_Created, orit_Version) VALUES
    (1, 1, 5, '2026-11-02 00:00:00', 0),
    (1, 3, 2, '2026-11-02 00:00:00', 0),
    (2, 2, 10, '2026-11-20 00:00:00', 0);
