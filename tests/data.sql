INSERT INTO actMain VALUES (1, 1, 'Prod', 'W1', NULL, NULL), (1, 2, 'Case1', 'X2', 'T2', 'S2'), (1, 3, 'Prod', 'W3', NULL, NULL), (1, 4, 'Other', 'X4', NULL, 'S4');
INSERT INTO actMain1 VALUES (1, 3, 2, 'Prod');
INSERT INTO sysMenuBase VALUES (1, 'm/Req.aspx', '{動支簽證請示}'), (2, 'm/ReReq.aspx', '{動支簽證再簽請示}'), (3, 'm/Pay.aspx', '{動支簽證核銷}'),
    (4, 'm/Adv.aspx', '{動支暫付核銷}'), (5, 'm/BigReq.aspx', '{分局大額簽文請示}'), (6, 'm/OtherPay.aspx', '{其他費用核銷}'),
    (7, 'm/Acc.aspx', '{動支簽證請示}{會計}'), (8, 'm/Sec.aspx', '{動支簽證請示}{秘書}'), (9, 'm/Unit.aspx', '{動支簽證請示}{單位}');
INSERT INTO actReject VALUES (1, 1, 0, 0, 0, 0, 0, 'Missing invoice');
INSERT INTO actPayName VALUES ('Lin A', '004', 'Bank A', 'Lin', '11'), ('Lin B', '005', 'Bank B', 'Lin', '12'), ('Lee', '700', 'Bank C', 'Lee', '13'), ('O''Neil', '800', 'D&E', 'O''Neil', '14'),
    ('P01', '9', 'B', 'D', '1'), ('P02', '9', 'B', 'D', '2'), ('P03', '9', 'B', 'D', '3'), ('P04', '9', 'B', 'D', '4'), ('P05', '9', 'B', 'D', '5'), ('P06', '9', 'B', 'D', '6'),
    ('P07', '9', 'B', 'D', '7'), ('P08', '9', 'B', 'D', '8'), ('P09', '9', 'B', 'D', '9'), ('P10', '9', 'B', 'D', '10'), ('P11', '9', 'B', 'D', '11'), ('P12', '9', 'B', 'D', '12');
