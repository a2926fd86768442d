-- Stand-in for the Oracle server's tables: the tables the stand-ins of stubs/Common query,
-- with the masters and message texts the program asks for. Run with sqlite3 (or any SQLite).
CREATE TABLE msg      (msgno INTEGER PRIMARY KEY, msg TEXT NOT NULL);
CREATE TABLE systm    (kaisya INTEGER PRIMARY KEY, hajime INTEGER NOT NULL, sime INTEGER NOT NULL);
CREATE TABLE tenpo    (kaisya INTEGER, cd INTEGER, nm TEXT NOT NULL, gyoutai INTEGER NOT NULL DEFAULT 0, PRIMARY KEY (kaisya, cd));
CREATE TABLE siire    (kaisya INTEGER, cd INTEGER, nm TEXT NOT NULL, PRIMARY KEY (kaisya, cd));
CREATE TABLE sname    (kaisya INTEGER, main INTEGER, sub INTEGER, nm TEXT NOT NULL DEFAULT '', nm2 TEXT NOT NULL DEFAULT '',
                       value1 NUMERIC NOT NULL DEFAULT 0, value2 NUMERIC NOT NULL DEFAULT 0, PRIMARY KEY (kaisya, main, sub));
CREATE TABLE bumon    (kaisya INTEGER, cd INTEGER, nm TEXT NOT NULL, PRIMARY KEY (kaisya, cd));
CREATE TABLE maker    (kaisya INTEGER, cd INTEGER, nm TEXT NOT NULL, PRIMARY KEY (kaisya, cd));
CREATE TABLE kisetu   (kaisya INTEGER, cd INTEGER, nm TEXT NOT NULL, PRIMARY KEY (kaisya, cd));
CREATE TABLE tanto    (kaisya INTEGER, cd INTEGER, nm TEXT NOT NULL, PRIMARY KEY (kaisya, cd));
CREATE TABLE printseq (kaisya INTEGER PRIMARY KEY, seq INTEGER NOT NULL DEFAULT 0);
-- Daily purchases and budgets: one row per company, date (yyyymmdd), store, supplier and the
-- classification keys the range dialog can filter on.
CREATE TABLE urtzm (
  kaisya INTEGER NOT NULL, hiduke INTEGER NOT NULL, tenpo INTEGER NOT NULL, siire INTEGER NOT NULL,
  daibunrui INTEGER NOT NULL DEFAULT 0, bunrui INTEGER NOT NULL DEFAULT 0, bumon INTEGER NOT NULL DEFAULT 0,
  maker INTEGER NOT NULL DEFAULT 0, color INTEGER NOT NULL DEFAULT 0, size INTEGER NOT NULL DEFAULT 0,
  nyuko INTEGER NOT NULL DEFAULT 0, kisetu INTEGER NOT NULL DEFAULT 0,
  sir_kosu NUMERIC NOT NULL DEFAULT 0, sir_dkei NUMERIC NOT NULL DEFAULT 0, yos_dkei NUMERIC NOT NULL DEFAULT 0);
CREATE INDEX urtzm_idx_1 ON urtzm (kaisya, hiduke, tenpo, siire);

INSERT INTO msg VALUES
 (15, '該当データがありません。'),
 (17, '入力内容に誤りがあります。確認してください。'),
 (20, '出力対象データがありません。'),
 (21, '出力処理がキャンセルされました。'),
 (22, 'ファイル名と書き出し場所を入力してください。'),
 (24, '印刷中です。しばらくお待ちください。'),
 (25, '印刷が終了しました。'),
 (26, '処理中です。しばらくお待ちください。'),
 (27, '書き出しが終了しました。'),
 (28, 'ＰＤＦファイルを作成中です。しばらくお待ちください。'),
 (29, 'ＰＤＦファイルの作成が終了しました。'),
 (37, 'データを集計中です。しばらくお待ちください。'),
 (90, 'XML画面定義ファイルを読込中にエラーが発生しました。プログラムを終了します。');

INSERT INTO systm VALUES (1, 3, 20);
INSERT INTO printseq VALUES (1, 0);
INSERT INTO tenpo VALUES (1, 1, '本店', 1), (1, 2, '駅前店', 2), (1, 3, '郊外店', 2);
INSERT INTO siire VALUES (1, 100, '東京商事'), (1, 200, '大阪物産'), (1, 300, '名古屋繊維');
INSERT INTO sname VALUES (1, 51, 1, '百貨店', '', 0, 0), (1, 51, 2, 'ＳＣ', '', 0, 0),
                         (1, 999, 40, '単品商品店舗ロック', '', 0, 0);
INSERT INTO bumon VALUES (1, 10, '婦人'), (1, 20, '紳士'), (1, 30, '子供');
INSERT INTO maker VALUES (1, 1000, 'ブランドＡ'), (1, 2000, 'ブランドＢ');
INSERT INTO kisetu VALUES (1, 1, '春'), (1, 2, '夏'), (1, 3, '秋'), (1, 4, '冬');
INSERT INTO tanto VALUES (1, 1, '山田'), (1, 42, '佐藤');
