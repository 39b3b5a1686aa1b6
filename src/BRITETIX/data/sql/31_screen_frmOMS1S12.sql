-- frmOMS1S12 (load torque of the index table): labels 500-504 (mass, turning radius, coefficient of friction and
-- their units), 509 torque unit, 510 note; group boxes 505, 506; radio buttons 507, 508;
-- buttons in TabIndex order: Calculation, OK, Cancel.
INSERT INTO M_画面構成 (画面構成ID,位置順,タイプ,表示名,画像名) VALUES
 ('frmOMS1S12','500','ラベル','質量',NULL),
 ('frmOMS1S12','501','ラベル','kg',NULL),
 ('frmOMS1S12','502','ラベル','旋回半径',NULL),
 ('frmOMS1S12','503','ラベル','mm',NULL),
 ('frmOMS1S12','504','ラベル','摩擦係数',NULL),
 ('frmOMS1S12','505','グループボックス','トルク計算値',NULL),
 ('frmOMS1S12','506','グループボックス','トルクデータ',NULL),
 ('frmOMS1S12','507','ラジオボタン','計算値を使用する',NULL),
 ('frmOMS1S12','508','ラジオボタン','直接入力する',NULL),
 ('frmOMS1S12','509','ラベル','N･m',NULL),
 ('frmOMS1S12','510','ラベル','※テーブル（負荷）側の負荷トルクです。伝達機構ありの場合は減速比と効率でモーター軸に換算します。',NULL),
 ('frmOMS1S12','001','ボタン','計算',NULL),
 ('frmOMS1S12','002','ボタン','ＯＫ',NULL),
 ('frmOMS1S12','003','ボタン','キャンセル',NULL);
INSERT INTO T_システム情報 (システム情報キー,システム情報内容) VALUES ('OMS1S12caption','負荷トルク計算');
