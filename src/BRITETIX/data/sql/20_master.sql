-- T_システム情報: system title, links, window captions (<ProgramId>caption).
INSERT INTO T_システム情報 VALUES ('OMS1M00caption','BRITETIX モーター選定');
INSERT INTO T_システム情報 VALUES ('会社名','BRITETIX プロジェクト');
INSERT INTO T_システム情報 VALUES ('http','https://example.com/motor/?hinban=');
INSERT INTO T_システム情報 VALUES ('URLParameter','&lang=ja');
INSERT INTO T_システム情報 VALUES ('homepage','https://example.com/');
INSERT INTO T_システム情報 VALUES ('MailAddress','support@example.com');
INSERT INTO T_システム情報 VALUES ('URLBtnDisp','1');
INSERT INTO T_システム情報 VALUES ('OMS1S04caption','バージョン情報');
INSERT INTO T_システム情報 VALUES ('OMS1M01caption','モーター選定 － メインメニュー');
INSERT INTO T_システム情報 VALUES ('JALNOTIA1M02caption','モーター選定 － ボールねじ');
INSERT INTO T_システム情報 VALUES ('JALNOTIA1M03caption','モーター選定 － ベルト・プーリー');
INSERT INTO T_システム情報 VALUES ('OMS1M04caption','モーター選定 － ラック＆ピニオン');
INSERT INTO T_システム情報 VALUES ('OMS1M05caption','モーター選定 － ロールフィード');
INSERT INTO T_システム情報 VALUES ('JALNOTIA1M06caption','モーター選定 － インデックステーブル');
INSERT INTO T_システム情報 VALUES ('OMS1M07caption','モーター選定 － マニュアル計算');
INSERT INTO T_システム情報 VALUES ('OMS1M10caption','モーター選定 － アーム');
INSERT INTO T_システム情報 VALUES ('OMS1M11caption','モーター選定 － 台車');
INSERT INTO T_システム情報 VALUES ('OMS1S01caption','モーター選定 － 運転条件入力');
INSERT INTO T_システム情報 VALUES ('OMS1S02caption','モーター選定 － モーター選択');
INSERT INTO T_システム情報 VALUES ('OMS1S05caption','モーター選定 － 選定結果');
INSERT INTO T_システム情報 VALUES ('OMS1S07caption','モーター選定 － 該当しない製品');
INSERT INTO T_システム情報 VALUES ('OMS1S08caption','お客様情報入力');
INSERT INTO T_システム情報 VALUES ('OMS1S09caption','印刷');
INSERT INTO T_システム情報 VALUES ('OMS1S11caption','その他の慣性モーメント');
INSERT INTO T_システム情報 VALUES ('JALNOTIA1S03caption','形状別の慣性モーメント計算');
INSERT INTO T_システム情報 VALUES ('OMS1S13caption','ワークの慣性モーメント計算');
INSERT INTO T_システム情報 VALUES ('OMS1S14caption','慣性モーメント計算');

-- A_バージョン: data version shown on the version screen and the reports.
INSERT INTO A_バージョン VALUES ('1.00','2024-04-01 00:00:00');

-- M_定数: PI, gravity g [m/s²], default safety factor Sd, minimum Sm, step Sc.
INSERT INTO M_定数 VALUES ('PI',3.14159265358979);
INSERT INTO M_定数 VALUES ('g',9.807);
INSERT INTO M_定数 VALUES ('Sd',2);
INSERT INTO M_定数 VALUES ('Sm',1.5);
INSERT INTO M_定数 VALUES ('Sc',0.1);

-- M_ブランド: motor types in the order of G_Option(2) (0 BL, 1 ST, 2 SV).
INSERT INTO M_ブランド VALUES ('BL','ブラシレスモーター',1);
INSERT INTO M_ブランド VALUES ('ST','ステッピングモーター',2);
INSERT INTO M_ブランド VALUES ('SV','サーボモーター',3);

-- M_コンボ情報: 材質 (内容 = density ×10³kg/m³), ねじ部効率, 予圧荷重 (0 = none, -1 = entered, other = axial load / 3;
-- in the order of G_Option(3) that ReportForm2 prints: 0 none, 1 the entered value, 2 the preset as text).
-- The "その他" entries equal the frmCom labels 000 and 001; "予圧なし" equals label 533 of frmJALNOTIA1M02.
INSERT INTO M_コンボ情報 VALUES ('材質','鉄',7.85,1);
INSERT INTO M_コンボ情報 VALUES ('材質','ステンレス',7.93,2);
INSERT INTO M_コンボ情報 VALUES ('材質','アルミニウム',2.7,3);
INSERT INTO M_コンボ情報 VALUES ('材質','真ちゅう',8.5,4);
INSERT INTO M_コンボ情報 VALUES ('材質','樹脂',1.2,5);
INSERT INTO M_コンボ情報 VALUES ('材質','その他',0,6);
INSERT INTO M_コンボ情報 VALUES ('ねじ部効率','ボールねじ (0.9)',0.9,1);
INSERT INTO M_コンボ情報 VALUES ('ねじ部効率','すべりねじ (0.4)',0.4,2);
INSERT INTO M_コンボ情報 VALUES ('ねじ部効率','その他',0,3);
INSERT INTO M_コンボ情報 VALUES ('予圧荷重','予圧なし',0,1);
INSERT INTO M_コンボ情報 VALUES ('予圧荷重','予圧荷重を入力',-1,2);
INSERT INTO M_コンボ情報 VALUES ('予圧荷重','予圧あり（軸方向荷重の1/3）',1,3);

-- M_項目初期値: default input per 機構区分 (G_Structure) and 項目番号 (textNum slot of the screen).
-- A density default is that of the 材質 combo's first item (鉄 7.85), which the screens put in the density box.
-- 0 ball screw: shaft dia, length, lead [mm], efficiency, mass [kg], external force [N], tilt [deg], friction, density, preload [N], nut friction
INSERT INTO M_項目初期値 VALUES (0,2,'20'),(0,3,'500'),(0,4,'10'),(0,5,'0.9'),(0,6,'20'),(0,7,'0'),(0,8,'0'),(0,9,'0.05'),(0,11,'7.85'),(0,12,'0'),(0,13,'0.3');
-- 1 belt: pulley dia, pulley mass, width, density, quantity, efficiency, belt+load mass, tilt, friction, external force
INSERT INTO M_項目初期値 VALUES (1,2,'50'),(1,3,'0.5'),(1,4,'20'),(1,5,'7.85'),(1,6,'2'),(1,7,'0.9'),(1,8,'5'),(1,9,'0'),(1,10,'0.05'),(1,11,'0');
-- 2 rack & pinion: pinion dia, mass, width, density, efficiency, load mass, tilt, friction, external force, motor/rack mass
INSERT INTO M_項目初期値 VALUES (2,2,'40'),(2,3,'0.3'),(2,4,'20'),(2,5,'7.85'),(2,6,'0.9'),(2,7,'10'),(2,8,'0'),(2,9,'0.05'),(2,10,'0'),(2,12,'2');
-- 3 roll feed: roll dia, mass, width, efficiency, density, load mass, tension, tilt, friction, pressure, quantity
INSERT INTO M_項目初期値 VALUES (3,2,'50'),(3,3,'1'),(3,4,'100'),(3,5,'0.9'),(3,6,'7.85'),(3,7,'2'),(3,8,'10'),(3,9,'0'),(3,10,'0.05'),(3,12,'20'),(3,13,'2');
-- 4 index table: table dia, thickness, mass, density, work quantity, work distance
INSERT INTO M_項目初期値 VALUES (4,2,'200'),(4,3,'10'),(4,4,'2.47'),(4,5,'7.85'),(4,8,'4'),(4,9,'100');
-- 6: reduction ratio used by the shape inertia screen when there is no transmission
INSERT INTO M_項目初期値 VALUES (6,1,'1');
-- 7 arm: mass, density, A, B, C, e [mm]
INSERT INTO M_項目初期値 VALUES (7,4,'0.47'),(7,5,'7.85'),(7,17,'200'),(7,18,'30'),(7,19,'10'),(7,20,'100');
-- 8 carriage: wheel dia, mass, width, density, quantity, efficiency, total weight, tilt, friction, external force
INSERT INTO M_項目初期値 VALUES (8,2,'100'),(8,3,'1'),(8,4,'30'),(8,5,'7.85'),(8,6,'4'),(8,7,'0.9'),(8,8,'10'),(8,9,'0'),(8,10,'0.05'),(8,11,'0');
