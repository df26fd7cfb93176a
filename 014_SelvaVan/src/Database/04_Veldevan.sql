-- SelvaVan schema: database [Veldevan] (a central database: its vCombined* views gather the branch database RHotel_db).
-- Written from the columns SelvaVan's SQL names (and the ones its code reads by name);
-- plain T-SQL for SQL Server or the SQL Server stand-in in stubs/SqlServer.
CREATE DATABASE Veldevan;
GO
USE Veldevan;
GO

CREATE TABLE h_employee (
    id INT IDENTITY(1,1) PRIMARY KEY,
    active INT NULL,
    city_id INT NULL,
    disabled NVARCHAR(255) NULL,
    name NVARCHAR(255) NULL,
    no NVARCHAR(255) NULL,
    res_no NVARCHAR(255) NULL,
    wh_id INT NULL
);
GO

CREATE TABLE h_branch (
    wh_id INT NOT NULL PRIMARY KEY,
    city_id INT NULL,
    wh_name NVARCHAR(255) NULL
);
GO

CREATE TABLE h_city (
    city_id INT NOT NULL PRIMARY KEY,
    city_active INT NULL,
    city_name NVARCHAR(255) NULL,
    city_show_order INT NULL,
    r_id INT NULL
);
GO

CREATE VIEW vCombinedReceipts AS
    SELECT r.*, cfg.wh_name, cfg.wh_delivery FROM RHotel_db.dbo.h_receipts AS r CROSS JOIN RHotel_db.dbo.config AS cfg;
GO

CREATE VIEW vCombinedRefunds AS
    SELECT f.*, cfg.wh_name, cfg.wh_delivery FROM RHotel_db.dbo.h_refunds AS f CROSS JOIN RHotel_db.dbo.config AS cfg;
GO

CREATE VIEW vCombinedExpense AS
    SELECT e.*, cfg.wh_name, cfg.wh_delivery FROM RHotel_db.dbo.h_expense AS e CROSS JOIN RHotel_db.dbo.config AS cfg;
GO

CREATE VIEW vCombinedConfig AS
    SELECT cfg.* FROM RHotel_db.dbo.config AS cfg;
GO

CREATE VIEW vCombinedApartments AS
    SELECT a.*, t.atype_name, t.atype_name_ar, cfg.wh_id, cfg.wh_name, cfg.city_id FROM RHotel_db.dbo.h_apartment AS a LEFT JOIN RHotel_db.dbo.h_apartmenttype AS t ON a.atype_id = t.atype_id CROSS JOIN RHotel_db.dbo.config AS cfg;
GO

CREATE VIEW vCombinedLedgers AS
    SELECT l.*, cfg.wh_id, cfg.wh_name, cfg.city_id FROM RHotel_db.dbo.ledgerview AS l CROSS JOIN RHotel_db.dbo.config AS cfg;
GO

