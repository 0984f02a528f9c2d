-- Schema of the ERP database that MainApp reads (company "CRONUS España S_A_").
-- Both SQL Server and SQLite accept it (bracketed names, no GO).
-- To make a new database file for the SQL Server stand-in (stubs/SqlServer):
--     sqlite3 erp.db < src/schema.sql
-- or send this whole script as one batch through the stand-in itself.
-- Dates are stored as text 'yyyy-mm-dd' (e.g. '2024-03-15').

CREATE TABLE [CRONUS España S_A_$Item] (
    [No_] NVARCHAR(20) NOT NULL PRIMARY KEY,
    [Description] NVARCHAR(50)
);

CREATE TABLE [CRONUS España S_A_$Item Ledger Entry] (
    [Entry No_] INT NOT NULL PRIMARY KEY,
    [Item No_] NVARCHAR(20),
    [Posting Date] DATETIME,
    [Entry Type] INT,
    [Quantity] DECIMAL(38,20)
);

CREATE TABLE [CRONUS España S_A_$Customer] (
    [No_] NVARCHAR(20) NOT NULL PRIMARY KEY,
    [Name] NVARCHAR(50)
);

CREATE TABLE [CRONUS España S_A_$Detailed Cust_ Ledg_ Entry] (
    [Entry No_] INT NOT NULL PRIMARY KEY,
    [Customer No_] NVARCHAR(20),
    [Posting Date] DATETIME,
    [Initial Entry Due Date] DATETIME,
    [Document Type] INT,
    [Entry Type] INT,
    [Amount (LCY)] DECIMAL(38,20)
);
