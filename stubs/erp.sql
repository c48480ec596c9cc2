-- The ERP server's databases and users, as the connect strings in src/OracleTrans.vb need them.
CREATE DATABASE IF NOT EXISTS erp;
CREATE USER IF NOT EXISTS 'erp'@'localhost' IDENTIFIED BY 'YOUR_PASSWORD';
GRANT ALL ON erp.* TO 'erp'@'localhost';
CREATE DATABASE IF NOT EXISTS sperp;
CREATE USER IF NOT EXISTS 'sperp'@'localhost' IDENTIFIED BY 'YOUR_UPDATE_DB_PASSWORD';
GRANT ALL ON sperp.* TO 'sperp'@'localhost';
