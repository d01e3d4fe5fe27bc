-- Base tables
CREATE TABLE 商品マスタ (商品ID INTEGER PRIMARY KEY AUTOINCREMENT, 管理CD TEXT, 商品CD TEXT, 商品名 TEXT, 重量 REAL, 才数 REAL, 荷主ID INTEGER, 登録日時 DATETIME, ユーザーID INTEGER);
CREATE TABLE 荷主マスタ (荷主ID INTEGER PRIMARY KEY AUTOINCREMENT, 荷主CD TEXT, 荷主名 TEXT, 登録日時 DATETIME, ユーザーID INTEGER);
CREATE TABLE 顧客マスタ (顧客ID INTEGER PRIMARY KEY AUTOINCREMENT, 顧客CD TEXT, 顧客名 TEXT, 住所1 TEXT, 住所2 TEXT, 住所3 TEXT, TEL TEXT, FAX TEXT, 荷主ID INTEGER, 登録日時 DATETIME, ユーザーID INTEGER);
CREATE TABLE 棚マスタ (棚ID INTEGER PRIMARY KEY AUTOINCREMENT, 棚CD TEXT, 棚名 TEXT, 登録日時 DATETIME, ユーザーID INTEGER);
CREATE TABLE 作業マスタ (作業ID INTEGER PRIMARY KEY AUTOINCREMENT, 作業CD TEXT, 作業名 TEXT, 登録日時 DATETIME, ユーザーID INTEGER);
CREATE TABLE ユーザーマスタ (ユーザーID INTEGER PRIMARY KEY AUTOINCREMENT, ユーザーCD TEXT, ユーザー名 TEXT, パスワード TEXT, 登録日時 DATETIME);
CREATE TABLE トランザクションDB (トランザクションID INTEGER PRIMARY KEY AUTOINCREMENT, 処理No TEXT, 商品ID INTEGER, 作業ID INTEGER, 数量 INTEGER, 作業日時 DATETIME, 作業者ID INTEGER, 機器ID INTEGER, 作業完了 BIT NOT NULL DEFAULT 0, 登録日時 DATETIME, ユーザーID INTEGER);
CREATE TABLE 作業管理DB (商品ID INTEGER, 作業ID INTEGER, 順序 INTEGER, 登録日時 DATETIME, ユーザーID INTEGER, PRIMARY KEY (商品ID, 作業ID));
CREATE TABLE 在庫管理DB (在庫管理ID INTEGER PRIMARY KEY AUTOINCREMENT, 商品ID INTEGER, 在庫数 INTEGER, 登録日時 DATETIME, ユーザーID INTEGER);
CREATE TABLE 棚管理DB (棚管理ID INTEGER PRIMARY KEY AUTOINCREMENT, 棚ID INTEGER, 商品ID INTEGER, 登録日時 DATETIME, ユーザーID INTEGER);
CREATE TABLE ケース管理DB (ケース管理ID INTEGER PRIMARY KEY AUTOINCREMENT, 商品ID INTEGER, 対象商品ID INTEGER, 数量 INTEGER, 登録日時 DATETIME, ユーザーID INTEGER);
CREATE TABLE マスタ履歴DB (マスタ履歴ID INTEGER PRIMARY KEY AUTOINCREMENT, 対象DB TEXT, 対象ID INTEGER, 操作ID INTEGER, 対象フィールド TEXT, 値 TEXT, 登録日時 DATETIME, ユーザーID INTEGER);
CREATE TABLE ログイン履歴DB (ログイン履歴ID INTEGER PRIMARY KEY AUTOINCREMENT, 操作ID INTEGER, ユーザーID INTEGER, 日時 DATETIME);
CREATE TABLE 出庫履歴DB (出庫履歴ID INTEGER PRIMARY KEY AUTOINCREMENT, 顧客ID INTEGER, 商品ID INTEGER, 数量 INTEGER, 完了 BIT NOT NULL DEFAULT 0, 登録日時 DATETIME, ユーザーID INTEGER);
CREATE TABLE 端末履歴DB (端末履歴ID INTEGER PRIMARY KEY AUTOINCREMENT, 作業CD TEXT, 機器ID INTEGER, 作業者CD TEXT, 作業日時 DATETIME, 商品CD TEXT, 数量 INTEGER, 完了 BIT NOT NULL DEFAULT 0, 登録日時 DATETIME, ユーザーID INTEGER);

-- Saved queries
CREATE VIEW 商品情報 AS
SELECT g.商品ID, g.管理CD, g.商品CD, g.商品名, g.重量, g.才数, g.荷主ID, g.登録日時, g.ユーザーID, u.ユーザーCD
FROM 商品マスタ g LEFT JOIN ユーザーマスタ u ON u.ユーザーID = g.ユーザーID;

CREATE VIEW 荷主情報 AS
SELECT o.荷主ID, o.荷主CD, o.荷主名, o.登録日時, o.ユーザーID, u.ユーザーCD
FROM 荷主マスタ o LEFT JOIN ユーザーマスタ u ON u.ユーザーID = o.ユーザーID;

CREATE VIEW 顧客情報 AS
SELECT c.顧客ID, c.顧客CD, c.顧客名, c.住所1, c.住所2, c.住所3, c.TEL, c.FAX, c.荷主ID, c.登録日時, c.ユーザーID, u.ユーザーCD
FROM 顧客マスタ c LEFT JOIN ユーザーマスタ u ON u.ユーザーID = c.ユーザーID;

CREATE VIEW 棚情報 AS
SELECT s.棚ID, s.棚CD, s.棚名, s.登録日時, s.ユーザーID, u.ユーザーCD
FROM 棚マスタ s LEFT JOIN ユーザーマスタ u ON u.ユーザーID = s.ユーザーID;

CREATE VIEW 作業情報 AS
SELECT t.作業ID, t.作業CD, t.作業名, t.登録日時, t.ユーザーID, u.ユーザーCD
FROM 作業マスタ t LEFT JOIN ユーザーマスタ u ON u.ユーザーID = t.ユーザーID;

CREATE VIEW ユーザー情報 AS
SELECT ユーザーID, ユーザーCD, ユーザー名, パスワード, 登録日時 FROM ユーザーマスタ;

CREATE VIEW トランザクション AS
SELECT x.トランザクションID, x.処理No, x.商品ID, g.管理CD, g.商品CD, g.商品名, x.作業ID, t.作業CD, t.作業名, x.数量, x.作業日時,
       x.作業者ID, w.ユーザーCD AS 作業者CD, x.機器ID, x.作業完了, x.登録日時, x.ユーザーID, u.ユーザーCD
FROM トランザクションDB x
JOIN 商品マスタ g ON g.商品ID = x.商品ID
JOIN 作業マスタ t ON t.作業ID = x.作業ID
LEFT JOIN ユーザーマスタ w ON w.ユーザーID = x.作業者ID
LEFT JOIN ユーザーマスタ u ON u.ユーザーID = x.ユーザーID;

CREATE VIEW 作業管理 AS
SELECT m.商品ID, g.管理CD, g.商品CD, g.商品名, g.荷主ID, m.作業ID, t.作業CD, t.作業名, m.順序, m.登録日時, m.ユーザーID, u.ユーザーCD
FROM 作業管理DB m
JOIN 商品マスタ g ON g.商品ID = m.商品ID
JOIN 作業マスタ t ON t.作業ID = m.作業ID
LEFT JOIN ユーザーマスタ u ON u.ユーザーID = m.ユーザーID;

CREATE VIEW 棚管理 AS
SELECT r.棚管理ID, g.商品ID, g.管理CD, g.商品CD, g.商品名, r.棚ID, s.棚CD, s.棚名, r.登録日時, r.ユーザーID, u.ユーザーCD
FROM 商品マスタ g
LEFT JOIN 棚管理DB r ON r.商品ID = g.商品ID
LEFT JOIN 棚マスタ s ON s.棚ID = r.棚ID
LEFT JOIN ユーザーマスタ u ON u.ユーザーID = r.ユーザーID;

CREATE VIEW ケース管理 AS
SELECT k.ケース管理ID, k.商品ID, k.対象商品ID, g.管理CD, g.商品CD, g.商品名, c.荷主ID, k.数量, k.登録日時, k.ユーザーID, u.ユーザーCD
FROM ケース管理DB k
JOIN 商品マスタ g ON g.商品ID = k.対象商品ID
JOIN 商品マスタ c ON c.商品ID = k.商品ID
LEFT JOIN ユーザーマスタ u ON u.ユーザーID = k.ユーザーID;

CREATE VIEW 商品在庫数 AS
SELECT z.在庫管理ID, z.商品ID, g.管理CD, g.商品CD, g.商品名, g.荷主ID, o.荷主名, r.棚ID, s.棚名, g.重量, g.才数, z.在庫数, z.登録日時, z.ユーザーID, u.ユーザーCD
FROM 在庫管理DB z
JOIN 商品マスタ g ON g.商品ID = z.商品ID
LEFT JOIN 荷主マスタ o ON o.荷主ID = g.荷主ID
LEFT JOIN 棚管理DB r ON r.商品ID = z.商品ID
LEFT JOIN 棚マスタ s ON s.棚ID = r.棚ID
LEFT JOIN ユーザーマスタ u ON u.ユーザーID = z.ユーザーID;

CREATE VIEW "ケース解体＆生成1" AS
SELECT g.商品ID, g.管理CD, g.商品CD, g.商品名, g.荷主ID, z.在庫数
FROM 商品マスタ g JOIN 在庫管理DB z ON z.商品ID = g.商品ID
WHERE g.商品ID IN (SELECT 商品ID FROM ケース管理DB);

CREATE VIEW "ケース解体＆生成2" AS
SELECT k.ケース管理ID, k.商品ID, c.荷主ID, k.対象商品ID, g.管理CD, g.商品CD, g.商品名, k.数量, z.在庫数
FROM ケース管理DB k
JOIN 商品マスタ c ON c.商品ID = k.商品ID
JOIN 商品マスタ g ON g.商品ID = k.対象商品ID
JOIN 在庫管理DB z ON z.商品ID = k.対象商品ID;

CREATE VIEW ログイン履歴 AS
SELECT l.ログイン履歴ID, l.日時, t.作業名, l.ユーザーID, u.ユーザーCD, u.ユーザー名
FROM ログイン履歴DB l
LEFT JOIN 作業マスタ t ON t.作業ID = l.操作ID
LEFT JOIN ユーザーマスタ u ON u.ユーザーID = l.ユーザーID;

CREATE VIEW マスタ履歴 AS
SELECT h.マスタ履歴ID, h.対象DB, CAST(h.対象ID AS TEXT) AS 対象ID, t.作業名, h.対象フィールド, h.値, h.登録日時, h.ユーザーID, u.ユーザーCD
FROM マスタ履歴DB h
LEFT JOIN 作業マスタ t ON t.作業ID = h.操作ID
LEFT JOIN ユーザーマスタ u ON u.ユーザーID = h.ユーザーID;

CREATE VIEW 出庫履歴 AS
SELECT e.出庫履歴ID, e.顧客ID, c.顧客CD, c.顧客名, e.商品ID, g.管理CD, g.商品CD, g.商品名, e.数量, e.完了, e.登録日時, e.ユーザーID, u.ユーザーCD
FROM 出庫履歴DB e
LEFT JOIN 顧客マスタ c ON c.顧客ID = e.顧客ID
LEFT JOIN 商品マスタ g ON g.商品ID = e.商品ID
LEFT JOIN ユーザーマスタ u ON u.ユーザーID = e.ユーザーID;

-- Seed rows
INSERT INTO ユーザーマスタ (ユーザーID, ユーザーCD, ユーザー名, パスワード, 登録日時) VALUES (1, '00000', '管理者', 'admin', '2000-01-01 00:00:00');
INSERT INTO 作業マスタ (作業ID, 作業CD, 作業名, 登録日時, ユーザーID) VALUES
(1, '0001', '入庫', '2000-01-01 00:00:00', 1),
(2, '0002', '棚入れ', '2000-01-01 00:00:00', 1),
(3, '1001', 'ピッキング', '2000-01-01 00:00:00', 1),
(4, '1002', '出庫', '2000-01-01 00:00:00', 1),
(5, '9001', 'ログイン', '2000-01-01 00:00:00', 1),
(6, '9002', 'ログアウト', '2000-01-01 00:00:00', 1),
(7, '9003', '追加', '2000-01-01 00:00:00', 1),
(8, '9004', '変更', '2000-01-01 00:00:00', 1),
(9, '9005', '削除', '2000-01-01 00:00:00', 1),
(10, '9006', 'ケース解体', '2000-01-01 00:00:00', 1),
(11, '9007', 'ケース生成', '2000-01-01 00:00:00', 1),
(12, '9008', '在庫修正', '2000-01-01 00:00:00', 1);
