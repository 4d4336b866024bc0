-- The stand-in server's content for a start: company 1's stores, staff, departments, makers,
-- suppliers, classes, tax rates, system row and the SNAME switches the program reads.
SET SESSION sql_mode='ORACLE';
INSERT INTO TENPO (KAISYA, CD, NM) VALUES (1, 1, '本部'), (1, 2, '駅前店'), (1, 3, '港店');
INSERT INTO TANTO (KAISYA, CD, NM, PASSWORD, TLEVEL) VALUES (1, 1, '山田 太郎', 0, 9), (1, 2, '佐藤 花子', 1234, 1);
INSERT INTO BUMON (KAISYA, CD, NM, URITAX, SIRTAX, PBAISU, TAXNO, BUDUMIP, BUDUMIKIN) VALUES
  (1, 12, '紳士衣料', 1, 1, 1, 1, 0, 0), (1, 13, '婦人衣料', 1, 1, 1, 1, 0, 0);
INSERT INTO MAKER (KAISYA, CD, NM) VALUES (1, 201, '東京アパレル'), (1, 301, '大阪繊維');
INSERT INTO SIIRE (KAISYA, CD, NM, CYOUAI, HAHOU) VALUES (1, 201, '東京アパレル', 0, 1), (1, 301, '大阪繊維', 0, 1);
INSERT INTO CLASS (KAISYA, CD, NM) VALUES (1, 1, '定番'), (1, 2, 'シーズン');
INSERT INTO TAXMF (KAISYA, CD, RITU1, ZDATE, RITU2) VALUES (1, 1, 10, 20191001, 8);
INSERT INTO SYSTM (KAISYA, HASU, HADENGYO) VALUES (1, 0, 0);
INSERT INTO SNAME (KAISYA, MAIN, SUB, NM, VALUE1, VALUE2) VALUES
  (1, 3, 1, '春夏', 0, 0), (1, 3, 2, '秋冬', 0, 0),
  (1, 6, 1, 'S', 0, 0), (1, 6, 2, 'M', 0, 0), (1, 6, 3, 'L', 0, 0),
  (1, 8, 1, '白', 0, 0), (1, 8, 2, '黒', 0, 0), (1, 8, 3, '紺', 0, 0),
  (1, 999, 48, 'ＪＡＮ先頭', 20, 0);
