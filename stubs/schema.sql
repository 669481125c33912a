-- Schema of the property database, for the SQLite file that stands in for the Access .mdb (see
-- stubs/OleDb/OleDb.vb). It holds the tables and views that the edition classes' SQL, Main,
-- clsCodeSubstitute and SeriesChecker read; the Access queries (Q_...) become views. One script
-- serves both editions: a 売買 file fills the B_ tables, a 賃貸 file the T_ tables.
-- Make a database: sqlite3 B7ProDB.mdb < stubs/schema.sql

CREATE TABLE バージョンマスタ (Series TEXT, Major TEXT, Miner TEXT);
CREATE TABLE データパスマスタ (用途ID INTEGER PRIMARY KEY, PassWord TEXT);
CREATE TABLE 業者マスタ (業者番号 INTEGER PRIMARY KEY, 業者名 TEXT, Tel TEXT, Fax TEXT, Email TEXT, URL TEXT, 携帯電話 TEXT);
CREATE TABLE 顧客マスタ (顧客番号 INTEGER PRIMARY KEY, 氏名 TEXT, フリガナ TEXT, 郵便番号 TEXT, 住所 TEXT, 電話番号 TEXT);
CREATE TABLE 口座番号マスタ (ID INTEGER PRIMARY KEY, 業者No INTEGER, 銀行名 TEXT, 支店名 TEXT, 口座種類 INTEGER, 口座番号 TEXT, 口座名義 TEXT);

-- 売買: B_物件 (B5, B6, Blight), B_取扱物件 and B_不要物件 (B7 to B9)
CREATE TABLE B_物件 (物件番号 INTEGER PRIMARY KEY, 物件名 TEXT, 住所1 TEXT, 住所2 TEXT, 地番 BOOLEAN, 価格 DOUBLE, 坪単価 DOUBLE,
    借地料 DOUBLE, 借地期限年 INTEGER, 借地期限月 INTEGER, 西暦築年月 TEXT, 引渡年月 TEXT, 計測方法 TEXT, 土地面積 DOUBLE,
    バス INTEGER, バス2 INTEGER, バス3 INTEGER, 徒歩 INTEGER, 徒歩2 INTEGER, 徒歩3 INTEGER, 車 INTEGER, 車2 INTEGER, 車3 INTEGER,
    バス停時間 INTEGER, メモ TEXT, 元付業者No INTEGER, 客付業者No INTEGER, オーナーNo INTEGER);
CREATE TABLE B_取扱物件 (物件番号 INTEGER PRIMARY KEY, 物件名 TEXT, 住所1 TEXT, 住所2 TEXT, 地番 BOOLEAN, 価格 DOUBLE, 坪単価 DOUBLE,
    借地料 DOUBLE, 借地期限年 INTEGER, 借地期限月 INTEGER, 西暦築年月 TEXT, 引渡年月 TEXT, 計測方法 TEXT, 土地面積 DOUBLE,
    バス INTEGER, バス2 INTEGER, バス3 INTEGER, 徒歩 INTEGER, 徒歩2 INTEGER, 徒歩3 INTEGER, 車 INTEGER, 車2 INTEGER, 車3 INTEGER,
    バス停時間 INTEGER, メモ TEXT, 元付業者No INTEGER, 客付業者No INTEGER, オーナーNo INTEGER);
CREATE TABLE B_不要物件 (物件番号 INTEGER PRIMARY KEY, 物件名 TEXT, 住所1 TEXT, 住所2 TEXT, 地番 BOOLEAN, 価格 DOUBLE, 坪単価 DOUBLE,
    借地料 DOUBLE, 借地期限年 INTEGER, 借地期限月 INTEGER, 西暦築年月 TEXT, 引渡年月 TEXT, 計測方法 TEXT, 土地面積 DOUBLE,
    バス INTEGER, バス2 INTEGER, バス3 INTEGER, 徒歩 INTEGER, 徒歩2 INTEGER, 徒歩3 INTEGER, 車 INTEGER, 車2 INTEGER, 車3 INTEGER,
    バス停時間 INTEGER, メモ TEXT, 元付業者No INTEGER, 客付業者No INTEGER, オーナーNo INTEGER);

-- 賃貸: T_取扱物件 and T_不要物件 (C5 to C8, Clight)
CREATE TABLE T_取扱物件 (物件番号 INTEGER PRIMARY KEY, 物件名 TEXT, 住所1 TEXT, 住所2 TEXT, 賃料 DOUBLE, 共益費_管理費 DOUBLE, 面積㎡ DOUBLE,
    西暦築年月 TEXT, 引渡年月 TEXT, バス INTEGER, バス2 INTEGER, バス3 INTEGER, 徒歩 INTEGER, 徒歩2 INTEGER, 徒歩3 INTEGER,
    バス停時間 INTEGER, メモ TEXT, 元付業者No INTEGER, 客付業者No INTEGER, オーナーNo INTEGER);
CREATE TABLE T_不要物件 (物件番号 INTEGER PRIMARY KEY, 物件名 TEXT, 住所1 TEXT, 住所2 TEXT, 賃料 DOUBLE, 共益費_管理費 DOUBLE, 面積㎡ DOUBLE,
    西暦築年月 TEXT, 引渡年月 TEXT, バス INTEGER, バス2 INTEGER, バス3 INTEGER, 徒歩 INTEGER, 徒歩2 INTEGER, 徒歩3 INTEGER,
    バス停時間 INTEGER, メモ TEXT, 元付業者No INTEGER, 客付業者No INTEGER, オーナーNo INTEGER);

-- Roads (接道No 1 to 4) and fees (諸費用No 1 to 4) of the listings
CREATE TABLE 接道 (物件番号 INTEGER, 接道No INTEGER, 接道種別 TEXT, 位置指定 TEXT, 接道方向 TEXT, 幅員 DOUBLE, 接面 DOUBLE);
CREATE TABLE 取扱物件接道 (物件番号 INTEGER, 接道No INTEGER, 接道種別 TEXT, 位置指定 TEXT, 接道方向 TEXT, 幅員 DOUBLE, 接面 DOUBLE);
CREATE TABLE 不要物件接道 (物件番号 INTEGER, 接道No INTEGER, 接道種別 TEXT, 位置指定 TEXT, 接道方向 TEXT, 幅員 DOUBLE, 接面 DOUBLE);
CREATE TABLE 取扱物件諸費用 (物件番号 INTEGER, 諸費用No INTEGER, 諸費用名 TEXT, 諸費用額 DOUBLE);
CREATE TABLE 不要物件諸費用 (物件番号 INTEGER, 諸費用No INTEGER, 諸費用名 TEXT, 諸費用額 DOUBLE);

CREATE VIEW Q_元付業者 AS SELECT 業者番号 AS 元付業者番号, 業者名 AS 元付業者名, Tel AS 元付業者Tel, Fax AS 元付業者Fax, Email AS 元付業者Email, URL AS 元付業者URL, 携帯電話 AS 元付業者携帯電話 FROM 業者マスタ;
CREATE VIEW Q_客付業者 AS SELECT 業者番号 AS 客付業者番号, 業者名 AS 客付業者名, Tel AS 客付業者Tel, Fax AS 客付業者Fax, Email AS 客付業者Email, URL AS 客付業者URL, 携帯電話 AS 客付業者携帯電話 FROM 業者マスタ;
CREATE VIEW Q_オーナー AS SELECT 業者番号 AS オーナー番号, 業者名 AS オーナー名, Tel AS オーナーTel, Fax AS オーナーFax, Email AS オーナーEmail, URL AS オーナーURL, 携帯電話 AS オーナー携帯電話 FROM 業者マスタ;

CREATE VIEW Q_接道1 AS SELECT 物件番号 AS 接道物件番号1, 接道種別 AS 接道種別1, 位置指定 AS 位置指定1, 接道方向 AS 接道方向1, 幅員 AS 幅員1, 接面 AS 接面1 FROM 接道 WHERE 接道No = 1;
CREATE VIEW Q_接道2 AS SELECT 物件番号 AS 接道物件番号2, 接道種別 AS 接道種別2, 位置指定 AS 位置指定2, 接道方向 AS 接道方向2, 幅員 AS 幅員2, 接面 AS 接面2 FROM 接道 WHERE 接道No = 2;
CREATE VIEW Q_接道3 AS SELECT 物件番号 AS 接道物件番号3, 接道種別 AS 接道種別3, 位置指定 AS 位置指定3, 接道方向 AS 接道方向3, 幅員 AS 幅員3, 接面 AS 接面3 FROM 接道 WHERE 接道No = 3;
CREATE VIEW Q_接道4 AS SELECT 物件番号 AS 接道物件番号4, 接道種別 AS 接道種別4, 位置指定 AS 位置指定4, 接道方向 AS 接道方向4, 幅員 AS 幅員4, 接面 AS 接面4 FROM 接道 WHERE 接道No = 4;
CREATE VIEW Q_取扱物件接道1 AS SELECT 物件番号 AS 接道物件番号1, 接道種別 AS 接道種別1, 位置指定 AS 位置指定1, 接道方向 AS 接道方向1, 幅員 AS 幅員1, 接面 AS 接面1 FROM 取扱物件接道 WHERE 接道No = 1;
CREATE VIEW Q_取扱物件接道2 AS SELECT 物件番号 AS 接道物件番号2, 接道種別 AS 接道種別2, 位置指定 AS 位置指定2, 接道方向 AS 接道方向2, 幅員 AS 幅員2, 接面 AS 接面2 FROM 取扱物件接道 WHERE 接道No = 2;
CREATE VIEW Q_取扱物件接道3 AS SELECT 物件番号 AS 接道物件番号3, 接道種別 AS 接道種別3, 位置指定 AS 位置指定3, 接道方向 AS 接道方向3, 幅員 AS 幅員3, 接面 AS 接面3 FROM 取扱物件接道 WHERE 接道No = 3;
CREATE VIEW Q_取扱物件接道4 AS SELECT 物件番号 AS 接道物件番号4, 接道種別 AS 接道種別4, 位置指定 AS 位置指定4, 接道方向 AS 接道方向4, 幅員 AS 幅員4, 接面 AS 接面4 FROM 取扱物件接道 WHERE 接道No = 4;
CREATE VIEW Q_不要物件接道1 AS SELECT 物件番号 AS 接道物件番号1, 接道種別 AS 接道種別1, 位置指定 AS 位置指定1, 接道方向 AS 接道方向1, 幅員 AS 幅員1, 接面 AS 接面1 FROM 不要物件接道 WHERE 接道No = 1;
CREATE VIEW Q_不要物件接道2 AS SELECT 物件番号 AS 接道物件番号2, 接道種別 AS 接道種別2, 位置指定 AS 位置指定2, 接道方向 AS 接道方向2, 幅員 AS 幅員2, 接面 AS 接面2 FROM 不要物件接道 WHERE 接道No = 2;
CREATE VIEW Q_不要物件接道3 AS SELECT 物件番号 AS 接道物件番号3, 接道種別 AS 接道種別3, 位置指定 AS 位置指定3, 接道方向 AS 接道方向3, 幅員 AS 幅員3, 接面 AS 接面3 FROM 不要物件接道 WHERE 接道No = 3;
CREATE VIEW Q_不要物件接道4 AS SELECT 物件番号 AS 接道物件番号4, 接道種別 AS 接道種別4, 位置指定 AS 位置指定4, 接道方向 AS 接道方向4, 幅員 AS 幅員4, 接面 AS 接面4 FROM 不要物件接道 WHERE 接道No = 4;

CREATE VIEW Q_取扱物件諸費用1 AS SELECT 物件番号 AS 諸費用物件番号1, 諸費用名 AS 諸費用名1, 諸費用額 AS 諸費用額1 FROM 取扱物件諸費用 WHERE 諸費用No = 1;
CREATE VIEW Q_取扱物件諸費用2 AS SELECT 物件番号 AS 諸費用物件番号2, 諸費用名 AS 諸費用名2, 諸費用額 AS 諸費用額2 FROM 取扱物件諸費用 WHERE 諸費用No = 2;
CREATE VIEW Q_取扱物件諸費用3 AS SELECT 物件番号 AS 諸費用物件番号3, 諸費用名 AS 諸費用名3, 諸費用額 AS 諸費用額3 FROM 取扱物件諸費用 WHERE 諸費用No = 3;
CREATE VIEW Q_取扱物件諸費用4 AS SELECT 物件番号 AS 諸費用物件番号4, 諸費用名 AS 諸費用名4, 諸費用額 AS 諸費用額4 FROM 取扱物件諸費用 WHERE 諸費用No = 4;
CREATE VIEW Q_不要物件諸費用1 AS SELECT 物件番号 AS 諸費用物件番号1, 諸費用名 AS 諸費用名1, 諸費用額 AS 諸費用額1 FROM 不要物件諸費用 WHERE 諸費用No = 1;
CREATE VIEW Q_不要物件諸費用2 AS SELECT 物件番号 AS 諸費用物件番号2, 諸費用名 AS 諸費用名2, 諸費用額 AS 諸費用額2 FROM 不要物件諸費用 WHERE 諸費用No = 2;
CREATE VIEW Q_不要物件諸費用3 AS SELECT 物件番号 AS 諸費用物件番号3, 諸費用名 AS 諸費用名3, 諸費用額 AS 諸費用額3 FROM 不要物件諸費用 WHERE 諸費用No = 3;
CREATE VIEW Q_不要物件諸費用4 AS SELECT 物件番号 AS 諸費用物件番号4, 諸費用名 AS 諸費用名4, 諸費用額 AS 諸費用額4 FROM 不要物件諸費用 WHERE 諸費用No = 4;
