-- Database MIVETRO-VALMELOR-MSN: who is logged in, and the archive of chat lines.
CREATE TABLE 登入者 ([USER] NVARCHAR(50));
CREATE TABLE 對話存檔 (Item INT, Time NVARCHAR(30), ContentS NVARCHAR(4000));
