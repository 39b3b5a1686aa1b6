-- M_画面構成 rows of frmOMS1S05 (選定結果): menu, buttons in TabIndex order, pictures, labels.
INSERT INTO M_画面構成 (画面構成ID,位置順,タイプ,表示名,画像名) VALUES
 ('frmOMS1S05','100','メニュー','ファイル(&F)',NULL),
 ('frmOMS1S05','102','メニューアイテム','保存(&S)...',NULL),
 ('frmOMS1S05','103','メニューアイテム','印刷(&P)...',NULL),
 ('frmOMS1S05','109','メニューアイテム','終了(&X)',NULL),
 ('frmOMS1S05','110','メニュー','ヘルプ(&H)',NULL),
 ('frmOMS1S05','111','メニューアイテム','マニュアル(&M)',NULL),
 ('frmOMS1S05','112','メニューアイテム','バージョン情報(&A)',NULL),
 ('frmOMS1S05','001','ボタン','前のページ',NULL),
 ('frmOMS1S05','002','ボタン','次のページ',NULL),
 ('frmOMS1S05','003','ボタン','印刷',NULL),
 ('frmOMS1S05','004','ボタン','保存',NULL),
 ('frmOMS1S05','005','ボタン','ホームページへ',NULL),
 ('frmOMS1S05','006','ボタン','TOP画面へ',NULL),
 ('frmOMS1S05','007','ボタン','＜＜戻る',NULL),
 ('frmOMS1S05','008','ボタン','終了',NULL),
 ('frmOMS1S05','500','ラベル','モーター選定データ',NULL);
