-- The tests' own masters and messages (company 1); each test adds its own slips.
INSERT INTO msg VALUES (15, 'M15 該当データなし'), (17, 'M17 入力エラー'), (20, 'M20 書込失敗'),
 (21, 'M21 CSV中止'), (22, 'M22 ファイル指定なし'), (23, 'M23 PDF名不正'), (24, 'M24 印刷中'), (25, 'M25 印刷終了'),
 (26, 'M26 CSV書出中'), (27, 'M27 CSV終了'), (28, 'M28 PDF準備'), (29, 'M29 PDF作成'), (30, 'M30 数値'),
 (31, 'M31 範囲外'), (32, 'M32 日付不正'), (33, 'M33 開始終了'), (34, 'M34 担当者なし'), (35, 'M35 担当者入力'),
 (37, 'M37 取得中'), (90, 'M90 定義不正');
INSERT INTO systm VALUES (1, 4, 20, 'テスト商事', '住所一', '住所二', '000-0000');
INSERT INTO tenpo VALUES (1, 1, 'テスト一号店'), (1, 2, 'テスト二号店'), (1, 3, 'テスト三号店');
INSERT INTO tanto VALUES (1, 7, '担当七'), (1, 123, '担当百二十三'), (1, 456, '担当四百五十六');
INSERT INTO bumon VALUES (1, 10, '部門十'), (1, 20, '部門二十');
INSERT INTO maker VALUES (1, 100, 'メーカー百'), (1, 200, 'メーカー二百');
INSERT INTO siire VALUES (1, 1001, '仕入千一', 1, 0), (1, 1002, '仕入千二', 0, 0);
INSERT INTO sname (kaisya, main, sub, nm, value1) VALUES (1, 999, 28, '', 0), (1, 999, 40, '', 0),
 (1, 6, 1, 'SS', 0), (1, 6, 2, 'MM', 0), (1, 6, 3, 'LL', 0), (1, 6, 9, 'FREE', 0),
 (1, 701, 1, '', 1), (1, 701, 2, '', 2), (1, 701, 3, '', 3);
