-- Catalog Companyinfo: the list of companies the C# point of sale (Login) offers, read through
-- Configs.ini by DAL/Companyinfo, with each company's registration details and financial years.
-- Run on an empty catalog named Companyinfo. Batches are separated by GO lines.

CREATE TABLE Company (
    ID int NOT NULL PRIMARY KEY,
    name nvarchar(200) NOT NULL,
    Dbpath nvarchar(200) NOT NULL
)
GO

-- date is the registration date; reg2 holds the activation key, reg3 the package type and reg4
-- the machine code. All three stay empty until the product is activated.
CREATE TABLE details (
    id int NOT NULL PRIMARY KEY,
    date datetime NULL,
    reg2 nvarchar(100) NOT NULL DEFAULT '',
    reg3 nvarchar(100) NOT NULL DEFAULT '',
    reg4 nvarchar(100) NOT NULL DEFAULT ''
)
GO

CREATE TABLE fydetails (
    fyid int NOT NULL PRIMARY KEY,
    companyid int NOT NULL,
    fystart datetime NOT NULL,
    fyend datetime NOT NULL
)
GO

INSERT INTO Company (ID, name, Dbpath) VALUES (1, 'My Company', 'Dbaccounting')
GO
INSERT INTO details (id, date, reg2, reg3, reg4) VALUES (1, GETDATE(), '', '', '')
GO
INSERT INTO fydetails (fyid, companyid, fystart, fyend) VALUES (1, 1, '2026-01-01', '2099-12-31')
GO
