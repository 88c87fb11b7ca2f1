-- The News page's database, its own user and its table; safe to apply again.
CREATE DATABASE IF NOT EXISTS news;
CREATE USER IF NOT EXISTS 'newsweb'@'localhost' IDENTIFIED BY 'newsweb';
GRANT ALL PRIVILEGES ON news.* TO 'newsweb'@'localhost';
CREATE TABLE IF NOT EXISTS news.tblNews (
    NewsID INT NOT NULL PRIMARY KEY,
    Heading VARCHAR(100) NOT NULL,
    Detail TEXT NOT NULL,
    NewsDate DATETIME NOT NULL,
    IsActive TINYINT(1) NOT NULL DEFAULT 1,
    DatePosted DATETIME NULL,
    NewsImage VARCHAR(255) NOT NULL DEFAULT '',
    Type CHAR(1) NOT NULL DEFAULT 'F'
);
