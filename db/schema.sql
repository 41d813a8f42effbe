-- Database gbf_data: the tables and accounts that the program reads and writes.
-- The enemy and tab rows are the server's data and are not part of the schema.
CREATE DATABASE gbf_data CHARACTER SET utf8mb4;
USE gbf_data;

-- Row ID 0 holds the list version in TAB_NAME; every other row is a tab of the raid menu.
CREATE TABLE Enemy_tabs (
  ID INT NOT NULL PRIMARY KEY,
  TAB_NAME VARCHAR(100) NOT NULL
);

-- ID is the tab that the enemy belongs to.
CREATE TABLE Enemy_list (
  ID INT NOT NULL,
  LV VARCHAR(10) NOT NULL,
  NAME VARCHAR(100) NOT NULL,
  NAME_EN VARCHAR(100) NOT NULL DEFAULT ''
);

-- Row ID 1 names the account that inquiries are inserted with.
CREATE TABLE MySQL_USER (
  ID INT NOT NULL PRIMARY KEY,
  UserName VARCHAR(80) NOT NULL,
  UserPass VARCHAR(80) NOT NULL
);

-- Rescue posts of each enemy, newest with the highest ID (DB Select mode).
CREATE TABLE Live_Tweet (
  ID INT NOT NULL AUTO_INCREMENT PRIMARY KEY,
  Sansen_ID CHAR(8) NOT NULL,
  Enemy_LV VARCHAR(10) NOT NULL,
  Enemy_NAME VARCHAR(100) NOT NULL,
  Tweet_ID VARCHAR(50) NOT NULL,
  Tweet_DATE DATETIME NOT NULL
);

-- Inquiries: Req_Part 0 is a request, 1 a bug report.
CREATE TABLE Request_Table (
  Req_ID INT NOT NULL PRIMARY KEY,
  Req_Titel VARCHAR(200) NOT NULL,
  Req_Contents TEXT NOT NULL,
  Req_IPaddress VARCHAR(64) NOT NULL,
  Req_HostName VARCHAR(255) NOT NULL,
  Req_Date DATETIME NOT NULL,
  Req_Part INT NOT NULL
);

CREATE USER 'app-user'@'%' IDENTIFIED BY '<DB_PASSWORD>';
GRANT SELECT ON gbf_data.* TO 'app-user'@'%';

CREATE USER 'app-insert'@'%' IDENTIFIED BY '<DB_INSERT_PASSWORD>';
GRANT SELECT, INSERT ON gbf_data.Request_Table TO 'app-insert'@'%';
INSERT INTO MySQL_USER (ID, UserName, UserPass) VALUES (1, 'app-insert', '<DB_INSERT_PASSWORD>');
