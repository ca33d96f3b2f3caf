INSERT INTO materials VALUES (1, 'M001', 'Flour', 'kg'), (2, 'M002', 'Sugar', 'kg');
INSERT INTO materialcurrentstock VALUES (1, 1, 1000), (1, 2, 500);
-- Transfer document 1 of shop 1: Flour is short only in total (600 + 450.5 > 1000).
INSERT INTO docdetail VALUES (1, 1, 1, 600), (1, 1, 2, 20), (1, 1, 1, 450.5);
-- Request-and-prepare batch 1 of shop 1 for shops 2 and 3: Flour is short only in total (700 + 400 > 1000).
INSERT INTO requestpreparebatchdetail VALUES (1, 1, 2, 1, 700), (1, 1, 2, 2, 30), (1, 1, 3, 1, 400), (1, 1, 3, 2, 40);
