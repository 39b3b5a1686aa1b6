-- M_画面構成 rows of frmOMS1S04 (バージョン情報): menu, buttons in TabIndex order, pictures, labels.
INSERT INTO M_画面構成 (画面構成ID,位置順,タイプ,表示名,画像名) VALUES
 ('frmOMS1S04','001','ボタン','ＯＫ',NULL),
 ('frmOMS1S04','500','ラベル','ソフトウェアバージョン：',NULL),
 ('frmOMS1S04','501','ラベル','プログラムやモーターデータの更新情報は',NULL),
 ('frmOMS1S04','502','ラベル','次のホームページに',NULL),
 ('frmOMS1S04','503','ラベル','に掲載します。',NULL),
 ('frmOMS1S04','504','ラベル','お問い合わせ先',NULL),
 ('frmOMS1S04','505','ラベル','製品データバージョン：',NULL);
