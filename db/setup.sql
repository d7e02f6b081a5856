-- Local test database for the evidence tool: user lobster / password lobster, DSN lobster (db/odbc.ini).
CREATE DATABASE IF NOT EXISTS lobster CHARACTER SET utf8mb4;
CREATE USER IF NOT EXISTS 'lobster'@'localhost' IDENTIFIED BY 'lobster';
CREATE USER IF NOT EXISTS 'lobster'@'127.0.0.1' IDENTIFIED BY 'lobster';
GRANT ALL ON lobster.* TO 'lobster'@'localhost';
GRANT ALL ON lobster.* TO 'lobster'@'127.0.0.1';
CREATE TABLE IF NOT EXISTS lobster.customer (id INT PRIMARY KEY, name VARCHAR(40), amount INT);
INSERT IGNORE INTO lobster.customer VALUES (1, '山田', 100), (2, '鈴木', 200), (3, '佐藤', 300);
