-- SQL Server stand-in: the catalogue view FrmSelectDatabase reads ("SELECT name FROM
-- sys.databases"), over the databases the login may see.
CREATE DATABASE IF NOT EXISTS sys;
CREATE OR REPLACE SQL SECURITY INVOKER VIEW sys.databases AS
  SELECT SCHEMA_NAME AS name FROM information_schema.SCHEMATA;
