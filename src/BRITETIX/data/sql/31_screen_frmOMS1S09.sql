-- M_画面構成 rows of frmOMS1S09 (印刷): menu, buttons in TabIndex order, pictures, labels.
INSERT INTO M_画面構成 (画面構成ID,位置順,タイプ,表示名,画像名) VALUES
 ('frmOMS1S09','001','ボタン','印刷',NULL),
 ('frmOMS1S09','002','ボタン','＜＜戻る',NULL),
 ('frmOMS1S09','500','グループボックス','印刷範囲',NULL),
 ('frmOMS1S09','501','グループボックス','印刷部数',NULL),
 ('frmOMS1S09','502','ラジオボタン','全て印刷',NULL),
 ('frmOMS1S09','503','ラジオボタン','表紙　　　　（1ページ）',NULL),
 ('frmOMS1S09','504','ラジオボタン','選定内容　　（2ページ）',NULL),
 ('frmOMS1S09','505','ラジオボタン','計算結果　　（3ページ）',NULL);
