-- スタンドイン : Oracle サーバーの中身 (デモ用の行)。README の起動コマンドが schema の後に読み込む。
INSERT INTO TENPO (KAISYA, CD, NM) VALUES (1, 1, '本店'), (1, 2, '駅前店'), (1, 3, '郊外店');
INSERT INTO BUMON (KAISYA, CD, NM, URITAX, SIRTAX, PBAISU, TAXNO) VALUES (1, 1, '食品', 0, 0, 1, 1), (1, 2, '日用品', 1, 1, 2, 2);
INSERT INTO TANTO (KAISYA, CD, NM, PASSWORD, LEVEL) VALUES (1, 1, '山田 太郎', 0, 9), (1, 2, '佐藤 花子', 1234, 1);
INSERT INTO SIIRE (KAISYA, CD, NM) VALUES (1, 1001, '東京食品'), (1, 1002, '大阪物産');
INSERT INTO MAKER (KAISYA, CD, NM) VALUES (1, 1, 'デモメーカー');
INSERT INTO CLASS (KAISYA, CD, NM) VALUES (1, 1, '定番');
INSERT INTO HINBAN (KAISYA, MAKER, HINBAN) VALUES (1, 1, 'A-100');
INSERT INTO SNAME (KAISYA, MAIN, SUB, NM, VALUE1, VALUE2) VALUES
    (1, 999, 32, '商品変更履歴', 1, 0),
    (1, 999, 48, 'JAN桁', 0, 0),
    (1, 999, 227, '消費税自動', 1, 1),
    (1, 999, 228, '異動カンマ処理', 1, 0),
    (1, 999, 275, '品番マスタ処理', 0, 0),
    (1, 999, 284, '課税方式', 1, 1),
    (1, 8, 1, 'レッド', 0, 0),
    (1, 6, 1, 'フリー', 0, 0);
INSERT INTO SYSTM (KAISYA, HASU) VALUES (1, 0);
INSERT INTO TAXMF (KAISYA, CD, RITU1, ZDATE, RITU2) VALUES (1, 1, 8, 20191001, 10), (1, 2, 8, 0, 8);
