-- Data.mdb: the template every meet is copied from (an SQLite file read through stubs/OleDb.vb).
-- Storage: Yes/No = BIT -1/0 (never NULL, as in Jet: a NULL written is stored as 0); dates = DATETIME text
-- 'yyyy-MM-dd HH:mm:ss'; times are packed numbers (1:05.32 = 105.32). No licence key is ever stored here.

-- 記録DB.選手ID holds the 所属ID on relay rows and -100 on empty-heat placeholders; 順位 999999 = violation/OP.
CREATE TABLE 記録DB (記録ID INTEGER PRIMARY KEY AUTOINCREMENT, 選手ID INTEGER, 競技ID INTEGER, 距離 DOUBLE,
  エントリー DOUBLE, 記録 DOUBLE, プログラムNO INTEGER, 組 INTEGER, レーン INTEGER, 順位 INTEGER, 順位2 INTEGER,
  得点 DOUBLE, 資格級 INTEGER, 違反 TEXT, 親記録ID INTEGER, 無効 BIT NOT NULL ON CONFLICT REPLACE DEFAULT 0,
  備考 TEXT, 元競技ID INTEGER, 特別資格 TEXT);
CREATE TABLE 競技DB (競技ID INTEGER PRIMARY KEY AUTOINCREMENT, プログラムNO INTEGER, 競技順序1 INTEGER,
  競技順序2 INTEGER, 種目ID INTEGER, 性別ID INTEGER, クラスID INTEGER, レースID INTEGER);
CREATE TABLE 選手マスタ (選手ID INTEGER PRIMARY KEY AUTOINCREMENT, 氏名 TEXT, ﾌﾘｶﾞﾅ TEXT, 生年月日 DATETIME,
  性別ID INTEGER, 所属ID INTEGER, 年齢 INTEGER, 学年ID INTEGER, クラスID INTEGER, 特別資格 TEXT, 備考 TEXT);
CREATE TABLE 所属マスタ (所属ID INTEGER PRIMARY KEY AUTOINCREMENT, 所属 TEXT);
CREATE TABLE 団体オーダーDB (記録ID INTEGER, 順序 INTEGER, 選手ID INTEGER);
CREATE TABLE プログラムNOマスタ (プログラムNO INTEGER, プログラム TEXT, 日付 DATETIME, プログラムオーダーID INTEGER,
  表彰オーダーID INTEGER, 競技時間 INTEGER, 予定時刻 DATETIME);
CREATE TABLE 開催種目DB (開催種目ID INTEGER PRIMARY KEY AUTOINCREMENT, 種目ID INTEGER, レースID INTEGER,
  性別ID INTEGER, クラス TEXT);  -- 性別ID/レースID: positions in 新規作成用*; クラス: "1,3,5" (クラスID list)
CREATE TABLE 得点DB (プログラムNO INTEGER, 順位 INTEGER, 得点 DOUBLE);
CREATE TABLE 大会記録DB (大会記録ID INTEGER PRIMARY KEY AUTOINCREMENT, 種目ID INTEGER, 性別ID INTEGER, クラスID INTEGER,
  記録 DOUBLE, 氏名 TEXT, 所属 TEXT, 大会 TEXT, 日付 DATETIME, 会場 TEXT, 備考 TEXT,
  無効 BIT NOT NULL ON CONFLICT REPLACE DEFAULT 0);
CREATE TABLE 標準記録DB (種目ID INTEGER, 性別ID INTEGER, クラスID INTEGER, 記録 DOUBLE);

-- The new-meet wizard (dlgNew) fills these; the template has no meet row.
CREATE TABLE 大会マスタ (大会 TEXT, 日付1 DATETIME, 日付2 DATETIME, 基準日 DATETIME, 会場 TEXT, 水路ID INTEGER,
  制限 INTEGER, ライセンスID TEXT, ライセンスキー TEXT, パスワード TEXT, バージョン TEXT,
  プログラム作成組ID INTEGER, プログラム作成レーンID INTEGER);
CREATE TABLE クラスマスタ (クラスID INTEGER PRIMARY KEY AUTOINCREMENT, クラス TEXT,
  団体 BIT NOT NULL ON CONFLICT REPLACE DEFAULT 0);  -- column order used by dlgNew.RaceMethodCheck.vb:33 Rows.Add(0, "", False)
CREATE TABLE クラスDB (クラス基準ID INTEGER, クラスID INTEGER);

-- Event masters. IDs 0..7 / 0..7 / 0..29 are the built-ins dlgSetup will not edit (dlgSetup.vb:429);
-- autonumbers start at 1, so the built-ins are 1..7, 1..7 and 1..29. Relays are the strokes with 団体.
CREATE TABLE 泳法マスタ (泳法ID INTEGER PRIMARY KEY AUTOINCREMENT, 泳法 TEXT,
  団体 BIT NOT NULL ON CONFLICT REPLACE DEFAULT 0);
INSERT INTO 泳法マスタ VALUES (1,'自由形',0),(2,'背泳ぎ',0),(3,'平泳ぎ',0),(4,'ﾊﾞﾀﾌﾗｲ',0),(5,'個人ﾒﾄﾞﾚｰ',0),
  (6,'ﾘﾚｰ',-1),(7,'ﾒﾄﾞﾚｰﾘﾚｰ',-1);
CREATE TABLE 距離マスタ (距離ID INTEGER PRIMARY KEY AUTOINCREMENT, 距離 DOUBLE);
INSERT INTO 距離マスタ VALUES (1,25),(2,50),(3,100),(4,200),(5,400),(6,800),(7,1500);
-- Names as the code spells them: "個人ﾒﾄﾞﾚｰ400m" (dlgNew.ProgramPointsPages.vb:23).
CREATE TABLE 種目マスタ (種目ID INTEGER PRIMARY KEY AUTOINCREMENT, 種目 TEXT, 泳法ID INTEGER, 距離ID INTEGER);
INSERT INTO 種目マスタ VALUES
  (1,'自由形25m',1,1),(2,'自由形50m',1,2),(3,'自由形100m',1,3),(4,'自由形200m',1,4),(5,'自由形400m',1,5),
  (6,'自由形800m',1,6),(7,'自由形1500m',1,7),
  (8,'背泳ぎ25m',2,1),(9,'背泳ぎ50m',2,2),(10,'背泳ぎ100m',2,3),(11,'背泳ぎ200m',2,4),
  (12,'平泳ぎ25m',3,1),(13,'平泳ぎ50m',3,2),(14,'平泳ぎ100m',3,3),(15,'平泳ぎ200m',3,4),
  (16,'ﾊﾞﾀﾌﾗｲ25m',4,1),(17,'ﾊﾞﾀﾌﾗｲ50m',4,2),(18,'ﾊﾞﾀﾌﾗｲ100m',4,3),(19,'ﾊﾞﾀﾌﾗｲ200m',4,4),
  (20,'個人ﾒﾄﾞﾚｰ100m',5,3),(21,'個人ﾒﾄﾞﾚｰ200m',5,4),(22,'個人ﾒﾄﾞﾚｰ400m',5,5),
  (23,'ﾘﾚｰ100m',6,3),(24,'ﾘﾚｰ200m',6,4),(25,'ﾘﾚｰ400m',6,5),(26,'ﾘﾚｰ800m',6,6),
  (27,'ﾒﾄﾞﾚｰﾘﾚｰ100m',7,3),(28,'ﾒﾄﾞﾚｰﾘﾚｰ200m',7,4),(29,'ﾒﾄﾞﾚｰﾘﾚｰ400m',7,5);
-- Relay legs: 順序 1 is the leadoff leg whose split counts for the individual event.
CREATE TABLE 団体種目DB (種目ID INTEGER, 順序 INTEGER, 個人種目ID INTEGER);
INSERT INTO 団体種目DB VALUES
  (23,1,1),(23,2,1),(23,3,1),(23,4,1), (24,1,2),(24,2,2),(24,3,2),(24,4,2),
  (25,1,3),(25,2,3),(25,3,3),(25,4,3), (26,1,4),(26,2,4),(26,3,4),(26,4,4),
  (27,1,8),(27,2,12),(27,3,16),(27,4,1), (28,1,9),(28,2,13),(28,3,17),(28,4,2),
  (29,1,10),(29,2,14),(29,3,18),(29,4,3);

-- 1 = 女子 and 2 = 男子 (GetSQL_TeamView sums 性別ID 1 into 女子総合, ModuleSQL.vb:523-530); 3 = mixed, accepted
-- for either sex (frmMain.ProgramMoveMember.vb:101).
CREATE TABLE 性別マスタ (性別ID INTEGER, 性別 TEXT);
INSERT INTO 性別マスタ VALUES (1,'女子'),(2,'男子'),(3,'混合');
-- 1 timed final, 2 heats, 3 semi-final (two heats), 4 B final, 5 final; points and winners from 1 and 5.
CREATE TABLE レースマスタ (レースID INTEGER, レース TEXT);
INSERT INTO レースマスタ VALUES (1,'タイム決勝'),(2,'予選'),(3,'準決勝'),(4,'B決勝'),(5,'決勝');
CREATE TABLE 水路マスタ (水路ID INTEGER, 水路 TEXT);  -- 水路ID 2 = 50 m laps (frmMain.ProgramColumns.vb:113)
INSERT INTO 水路マスタ VALUES (1,'短水路'),(2,'長水路');
CREATE TABLE レーンマスタ (レーン INTEGER, 利用 BIT NOT NULL ON CONFLICT REPLACE DEFAULT 0, スピード INTEGER);
INSERT INTO レーンマスタ VALUES (1,-1,NULL),(2,-1,NULL),(3,-1,NULL),(4,-1,NULL),(5,-1,NULL),(6,-1,NULL),
  (7,-1,NULL),(8,-1,NULL);
CREATE TABLE 設定マスタ (ヒント BIT NOT NULL ON CONFLICT REPLACE DEFAULT 0,
  ラップタイム25 BIT NOT NULL ON CONFLICT REPLACE DEFAULT 0, 同着新記録 BIT NOT NULL ON CONFLICT REPLACE DEFAULT 0,
  バックアップ BIT NOT NULL ON CONFLICT REPLACE DEFAULT 0);
INSERT INTO 設定マスタ VALUES (-1,0,0,-1);
-- One row per view 画面ID 0..10. 列幅 NULL = grid as built; 用紙サイズ is a PaperKind (9 = A4), 用紙方向 True =
-- landscape, margins in 1/100 inch; タイプ NULL = layout 0.
CREATE TABLE 印刷マスタ (画面ID INTEGER, 列幅1 TEXT, 列幅2 TEXT, タイプ INTEGER, 用紙サイズ INTEGER DEFAULT 9,
  用紙方向 BIT NOT NULL ON CONFLICT REPLACE DEFAULT 0, 左余白 INTEGER DEFAULT 100, 右余白 INTEGER DEFAULT 100,
  上余白 INTEGER DEFAULT 100, 下余白 INTEGER DEFAULT 100);
INSERT INTO 印刷マスタ (画面ID) VALUES (0),(1),(2),(3),(4),(5),(6),(7),(8),(9),(10);

-- 学年ID 1 = 小学1年 ... 12 = 高校3年 (ModuleMain.GetGrade: age on 1 April minus 5).
CREATE TABLE 学年マスタ (学年ID INTEGER, 学年 TEXT);
INSERT INTO 学年マスタ VALUES (1,'小学1年'),(2,'小学2年'),(3,'小学3年'),(4,'小学4年'),(5,'小学5年'),(6,'小学6年'),
  (7,'中学1年'),(8,'中学2年'),(9,'中学3年'),(10,'高校1年'),(11,'高校2年'),(12,'高校3年');
-- Class criteria: category 1 must be the individual age one (`N歳`, dlgImport.vb:636); the rest are matched by
-- text against 学年. IDs: 1..99 = N歳, 101..112 = 学年ID + 100 (individual); 201..299, 301..312 the same for relays.
CREATE TABLE クラスカテゴリマスタ (クラスカテゴリID INTEGER, クラスカテゴリ TEXT,
  団体 BIT NOT NULL ON CONFLICT REPLACE DEFAULT 0);
INSERT INTO クラスカテゴリマスタ VALUES (1,'年齢',0),(2,'学年',0),(3,'年齢',-1),(4,'学年',-1);
CREATE TABLE クラス基準DB (クラス基準ID INTEGER, クラス基準 TEXT, クラスカテゴリID INTEGER);
WITH RECURSIVE n(i) AS (SELECT 1 UNION ALL SELECT i + 1 FROM n WHERE i < 99)
  INSERT INTO クラス基準DB SELECT i, i || '歳', 1 FROM n UNION ALL SELECT 200 + i, i || '歳', 3 FROM n;
INSERT INTO クラス基準DB SELECT 100 + 学年ID, 学年, 2 FROM 学年マスタ UNION ALL SELECT 300 + 学年ID, 学年, 4 FROM 学年マスタ;
-- Samples for dlgClassSample: クラス基準ID is the "min-max" range of クラス基準DB IDs a class takes.
CREATE TABLE クラスサンプルDB (クラスサンプルID INTEGER, クラスサンプル TEXT,
  団体 BIT NOT NULL ON CONFLICT REPLACE DEFAULT 0, クラス TEXT, クラス基準ID TEXT, 対象 TEXT);
INSERT INTO クラスサンプルDB VALUES
  (1,'年齢別',0,'10歳以下','1-10','10歳以下'),(2,'年齢別',0,'11-12歳','11-12','11歳～12歳'),
  (3,'年齢別',0,'13-14歳','13-14','13歳～14歳'),(4,'年齢別',0,'15-18歳','15-18','15歳～18歳'),
  (5,'年齢別',0,'一般','19-99','19歳以上'),
  (6,'年齢別',-1,'12歳以下','201-212','12歳以下'),(7,'年齢別',-1,'13歳以上','213-299','13歳以上'),
  (8,'学年別',0,'小学低学年','101-103','小学1年～3年'),(9,'学年別',0,'小学高学年','104-106','小学4年～6年'),
  (10,'学年別',0,'中学','107-109','中学1年～3年'),(11,'学年別',0,'高校','110-112','高校1年～3年'),
  (12,'学年別',-1,'小学','301-306','小学1年～6年'),(13,'学年別',-1,'中高','307-312','中学1年～高校3年');

-- Qualification levels of both ranking bodies: 日本水泳連盟 rows first (dlgNew.BasicInfoSave.vb:177 reads the first row),
-- then 日本スイミングクラブ協会 rows, marked クラス '-'; the wizard deletes the set not chosen. A higher 資格級 is a
-- faster 基準. Few rows: the four 50 m events, ages 10 and 12, levels 1..3 (基準 in seconds).
CREATE TABLE 資格級DB (種目ID INTEGER, 性別ID INTEGER, 年齢 INTEGER, 資格級 INTEGER, 基準 DOUBLE, クラス TEXT);
WITH b(k, クラス) AS (VALUES (0,'A'),(1,'-')), e(種目ID, t) AS (VALUES (2,50),(9,56),(13,60),(17,56)),
  s(性別ID) AS (VALUES (1),(2)), a(年齢) AS (VALUES (10),(12)), l(資格級) AS (VALUES (1),(2),(3))
  INSERT INTO 資格級DB SELECT 種目ID, 性別ID, 年齢, 資格級, t - 5 * 資格級 - 2 * (年齢 - 10) - 2 * (性別ID - 1) + k, クラス
  FROM b, e, s, a, l ORDER BY k, 種目ID, 性別ID, 年齢, 資格級;

-- New-meet wizard lists; IDs are 1-based list positions, and a '・' entry stands for each of its parts
-- (names of 性別マスタ / レースマスタ). 性別ID 1 must be the entry that covers both sexes (dlgNew.EventsSaveRaceMethodEdit.vb:23).
CREATE TABLE 新規作成用性別マスタ (性別ID INTEGER, 性別 TEXT);
INSERT INTO 新規作成用性別マスタ VALUES (1,'女子・男子'),(2,'女子'),(3,'男子'),(4,'混合');
CREATE TABLE 新規作成用レースマスタ (レースID INTEGER, レース TEXT);
INSERT INTO 新規作成用レースマスタ VALUES (1,'タイム決勝'),(2,'予選・決勝'),(3,'予選・準決勝・決勝'),(4,'予選・B決勝・決勝');
-- Heats are seeded (dlgExeProgram.vb:204) and places given (dlgExeRanking.vb:135) per: 1 sex and class, 2 class,
-- 3 sex, 4 all together; 表彰 5 = 記録会 (everyone rank 0).
CREATE TABLE 新規作成用オーダーマスタ (オーダーID INTEGER, オーダー TEXT);
INSERT INTO 新規作成用オーダーマスタ VALUES (1,'男女別・クラス別'),(2,'クラス別'),(3,'男女別'),(4,'全体');
CREATE TABLE 新規作成用表彰マスタ (表彰ID INTEGER, 表彰 TEXT);
INSERT INTO 新規作成用表彰マスタ VALUES (1,'男女別・クラス別'),(2,'クラス別'),(3,'男女別'),(4,'全体'),(5,'記録会');
