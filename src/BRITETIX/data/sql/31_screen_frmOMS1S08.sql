-- M_画面構成 rows of frmOMS1S08 (お客様情報入力): menu, buttons in TabIndex order, pictures, labels.
INSERT INTO M_画面構成 (画面構成ID,位置順,タイプ,表示名,画像名) VALUES
 ('frmOMS1S08','001','ボタン','ＯＫ',NULL),
 ('frmOMS1S08','002','ボタン','キャンセル',NULL),
 ('frmOMS1S08','500','ラベル','お客様名：',NULL),
 ('frmOMS1S08','501','ラベル','備考：',NULL),
 ('frmOMS1S08','502','ラベル','（50文字以内）',NULL);
