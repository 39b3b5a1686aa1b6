-- M_画面構成 rows of prtPage2Manual (選定計算書 2ページ マニュアル計算): title 500, note 501.
INSERT INTO M_画面構成 (画面構成ID,位置順,タイプ,表示名,画像名) VALUES
 ('prtPage2Manual','500','ラベル','マニュアル計算',NULL),
 ('prtPage2Manual','501','ラベル','※ 負荷トルクと慣性モーメントは、入力された値をそのまま使っています。',NULL);
