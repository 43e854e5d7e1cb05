-- The account and database that MOM, the examples and the tests use on the local server.
CREATE DATABASE IF NOT EXISTS seltetec;
CREATE USER IF NOT EXISTS 'mom'@'localhost' IDENTIFIED BY 'mompass';
GRANT ALL ON seltetec.* TO 'mom'@'localhost';
