-- Stand-in for SQL Server, loaded by stubs/setup.sh into PostgreSQL (schema dbo) before sql/Jalrolia.sql.

-- T-SQL's ISNULL(a, b).
CREATE FUNCTION isnull(anyelement, anyelement) RETURNS anyelement LANGUAGE sql IMMUTABLE AS 'SELECT coalesce($1, $2)';

-- The accounts database's two views that the Vendor and GL Code imports read (db_trgbc), as tables
-- that a run or a test fills.
CREATE TABLE vwAPVendors (VendorID varchar(20), VendorName varchar(100));
CREATE TABLE vwGLAccounts (GLCode varchar(20), GLDescription varchar(100));
