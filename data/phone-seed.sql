-- PersonWork phone-book database (data/Phone.mdb): seed rows (fictional staff).
-- delflg '0' = active; the dialog skips other rows and rows with a blank jcode.
INSERT INTO M01_Phone (delflg, jcode, phonebook, kananame, depart, occupation, phsinphone, phsoutphone) VALUES ('0', '10001', '春山　一郎', 'ハルヤマ　イチロウ', '内科', '医師', '7101', '000-0000-1001');
INSERT INTO M01_Phone (delflg, jcode, phonebook, kananame, depart, occupation, phsinphone, phsoutphone) VALUES ('0', '10002', '夏川　二郎', 'ナツカワ　ジロウ', '内科', '医師', '7102', '000-0000-1002');
INSERT INTO M01_Phone (delflg, jcode, phonebook, kananame, depart, occupation, phsinphone, phsoutphone) VALUES ('0', '10003', '秋野　三郎', 'アキノ　サブロウ', '内科', '医師', '7103', '000-0000-1003');
INSERT INTO M01_Phone (delflg, jcode, phonebook, kananame, depart, occupation, phsinphone, phsoutphone) VALUES ('0', '10004', '雪村　七郎', 'ユキムラ　シチロウ', '内科', '医師', '7104', '000-0000-1004');
INSERT INTO M01_Phone (delflg, jcode, phonebook, kananame, depart, occupation, phsinphone, phsoutphone) VALUES ('0', '20001', '冬木　四郎', 'フユキ　シロウ', '外科', '医師', '7201', '000-0000-2001');
INSERT INTO M01_Phone (delflg, jcode, phonebook, kananame, depart, occupation, phsinphone, phsoutphone) VALUES ('0', '20002', '朝日　五郎', 'アサヒ　ゴロウ', '外科', '医師', '7202', '000-0000-2002');
INSERT INTO M01_Phone (delflg, jcode, phonebook, kananame, depart, occupation, phsinphone, phsoutphone) VALUES ('0', '20003', '夕月　六郎', 'ユウヅキ　ロクロウ', '外科', '医師', '7203', '000-0000-2003');
INSERT INTO M01_Phone (delflg, jcode, phonebook, kananame, depart, occupation, phsinphone, phsoutphone) VALUES ('0', '20004', '川辺　八郎', 'カワベ　ハチロウ', '外科', '医師', '7204', '000-0000-2004');
INSERT INTO M01_Phone (delflg, jcode, phonebook, kananame, depart, occupation, phsinphone, phsoutphone) VALUES ('0', '30001', '星野　光', 'ホシノ　ヒカル', '小児科', '医師', '7301', '000-0000-3001');
INSERT INTO M01_Phone (delflg, jcode, phonebook, kananame, depart, occupation, phsinphone, phsoutphone) VALUES ('0', '30002', '月岡　静香', 'ツキオカ　シズカ', '小児科', '医師', '7302', '000-0000-3002');
INSERT INTO M01_Phone (delflg, jcode, phonebook, kananame, depart, occupation, phsinphone, phsoutphone) VALUES ('0', '40001', '森田　花子', 'モリタ　ハナコ', '総合診療科', '医師', '7401', '000-0000-4001');
INSERT INTO M01_Phone (delflg, jcode, phonebook, kananame, depart, occupation, phsinphone, phsoutphone) VALUES ('0', '40002', '林　桜子', 'ハヤシ　サクラコ', '総合診療科', '医師', '7402', '000-0000-4002');
INSERT INTO M01_Phone (delflg, jcode, phonebook, kananame, depart, occupation, phsinphone, phsoutphone) VALUES ('0', '50001', '岬　九美', 'ミサキ　クミ', '麻酔科', '医師', '7501', '000-0000-5001');
INSERT INTO M01_Phone (delflg, jcode, phonebook, kananame, depart, occupation, phsinphone, phsoutphone) VALUES ('0', '50002', '野原　十和', 'ノハラ　トワ', '放射線科', '技師', '7502', '000-0000-5002');
INSERT INTO M01_Phone (delflg, jcode, phonebook, kananame, depart, occupation, phsinphone, phsoutphone) VALUES ('1', '99001', '退職　太郎', 'タイショク　タロウ', '内科', '医師', '7999', '');
