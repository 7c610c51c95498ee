-- Stand-in for the menu and sales data that the suite's other programs write into the store
-- database; loaded by ./start when it creates the database. Dates are relative to today.
INSERT INTO MENUTYPE VALUES (1, 1, '麵包', '單價', '', '', '');
INSERT INTO MENUTYPE VALUES (2, 2, '蛋糕', '單價', '', '', '');
INSERT INTO MENUTYPE VALUES (3, 3, '飲料', '單價', '', '', '');
INSERT INTO MenuItem VALUES (1, 1, '紅豆麵包', 25, 'A', '1', 'B001', '');
INSERT INTO MenuItem VALUES (1, 2, '菠蘿麵包', 30, 'A', '1', 'B002', 'NAS40');
INSERT INTO MenuItem VALUES (1, 3, 'K廚房用料', 10, 'A', '1', 'B003', '');
INSERT INTO MenuItem VALUES (2, 1, '起司蛋糕', 60, 'B', '1', 'C001', '冷藏');
INSERT INTO MenuItem VALUES (2, 2, '生日蛋糕', 450, 'NI', '1', 'C002', '');
INSERT INTO MenuItem VALUES (3, 1, '奶茶', 35, 'D', '1', 'D001', '');
INSERT INTO xxCode VALUES ('ProdTime', '1', '07:00', date('now', 'localtime'));
INSERT INTO xxCode VALUES ('ProdTime', '2', '11:00', date('now', 'localtime'));
INSERT INTO RPTTIMESET VALUES (1, '早上', '06:00', '10:59', '');
INSERT INTO RPTTIMESET VALUES (2, '中午', '11:00', '15:59', '');
INSERT INTO RPTTIMESET VALUES (3, '晚上', '16:00', '', '');
INSERT INTO orderi VALUES (date('now', 'localtime'), '08:10', date('now', 'localtime'), 1, '紅豆麵包', 6, 'S');
INSERT INTO orderi VALUES (date('now', 'localtime'), '12:30', date('now', 'localtime'), 1, '菠蘿麵包', 4, '');
INSERT INTO ProdI VALUES (date('now', 'localtime'), '01', 'P00S01', '07:00', '001', '1', '', 1, 1, '紅豆麵包', '1', 'B001', '', 20, 25, 500);
INSERT INTO ProdI VALUES (date('now', 'localtime'), '01', 'P00S01', '07:00', '001', '1', '', 2, 1, '菠蘿麵包', '1', 'B002', '', 12, 30, 360);
