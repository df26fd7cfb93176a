-- SelvaVan schema: database [Oblalin1] (a central database: its vCombined* views gather the branch database RHotel_db).
-- Written from the columns SelvaVan's SQL names (and the ones its code reads by name);
-- plain T-SQL for SQL Server or the SQL Server stand-in in stubs/SqlServer.
CREATE DATABASE Oblalin1;
GO
USE Oblalin1;
GO

CREATE TABLE book (
    id INT IDENTITY(1,1) PRIMARY KEY,
    arrival_date DATETIME NULL,
    book_date DATETIME NULL,
    book_no NVARCHAR(255) NULL,
    buld_name NVARCHAR(255) NULL,
    coin NVARCHAR(255) NULL,
    comm NVARCHAR(255) NULL,
    customer_name NVARCHAR(255) NULL,
    departure_date DATETIME NULL,
    genius INT NULL,
    location NVARCHAR(255) NULL,
    status NVARCHAR(255) NULL,
    total DECIMAL(18,4) NULL
);
GO

CREATE VIEW vCombinedReceipts AS
    SELECT r.* FROM RHotel_db.dbo.h_receipts AS r;
GO

CREATE VIEW vCombinedRefunds AS
    SELECT f.* FROM RHotel_db.dbo.h_refunds AS f;
GO

CREATE VIEW vCombinedExpense AS
    SELECT e.* FROM RHotel_db.dbo.h_expense AS e;
GO

CREATE VIEW vCombinedConfig AS
    SELECT cfg.* FROM RHotel_db.dbo.config AS cfg;
GO

CREATE VIEW vCombinedApartments AS
    SELECT a.*, t.atype_name, t.atype_name_ar, cfg.wh_id, cfg.wh_name, cfg.city_id FROM RHotel_db.dbo.h_apartment AS a LEFT JOIN RHotel_db.dbo.h_apartmenttype AS t ON a.atype_id = t.atype_id CROSS JOIN RHotel_db.dbo.config AS cfg;
GO

CREATE VIEW vCombinedTarget AS
    SELECT tg.*, cfg.wh_name FROM RHotel_db.dbo.h_target AS tg CROSS JOIN RHotel_db.dbo.config AS cfg;
GO

CREATE VIEW vCombinedCity AS
    SELECT c.* FROM RHotel_db.dbo.h_city AS c;
GO

CREATE VIEW vCombinedBookingSource AS
    SELECT s.* FROM RHotel_db.dbo.h_bookingsource AS s;
GO

CREATE VIEW vCombinedLedgers AS
    SELECT l.*, cfg.wh_id, cfg.city_id FROM RHotel_db.dbo.ledgerview AS l CROSS JOIN RHotel_db.dbo.config AS cfg;
GO

CREATE VIEW vCombinedEmployee AS
    SELECT e.* FROM RHotel_db.dbo.h_employee AS e;
GO

CREATE VIEW vCombinedCustomers AS
    SELECT c.* FROM RHotel_db.dbo.h_customer AS c;
GO

