-- M_画面構成 rows shared by all screens: language, exit-confirmation title, common labels, start screen picture.
INSERT INTO M_画面構成 (画面構成ID,位置順,タイプ,表示名,画像名) VALUES
 ('Language','000','ラベル','ja',NULL),
 ('frmComTtl','000','ラベル','終了確認',NULL),
 ('frmCom','000','ラベル','その他',NULL),
 ('frmCom','001','ラベル','その他',NULL),
 ('frmCom','002','ラベル','ギヤなし',NULL),
 ('frmCom','003','ラベル','ギヤ付き',NULL),
 ('frmCom','004','ラベル','（未入力）',NULL),
 ('frmCom','005','ラベル','ギヤなし',NULL),
 ('frmCom','006','ラベル','電磁ブレーキ付き',NULL),
 ('frmCom','007','ラベル','全て',NULL),
 ('frmOMS1M00','000','ピクチャー','','OMS1M00.jpg');
