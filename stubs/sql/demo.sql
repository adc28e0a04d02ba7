-- Demo data for the example host (stubs/Host): two sites, their objects, users and rights.
INSERT INTO t_liegenschaft VALUES
    ('123456', 'Rathaus Nord', 'Marktplatz', '1', '10115', 'Berlin'),
    ('654321', 'Klinikum Süd', 'Parkallee', '12', '80331', 'München');

INSERT INTO t_objekt VALUES
    ('123456', '001', 'Verwaltungsgebäude Haus 1', 'Büro', 'Marktplatz', '1'),
    ('123456', '002', 'Werkstatt', 'Lager', 'Hofweg', '3'),
    ('654321', '001', 'Bettenhaus', 'Klinik', 'Parkallee', '12');

INSERT INTO T_ALARMAN_LOOKUP (TYP, KEY, VALUE) VALUES
    ('OG', 'ALA', 'Alarmanlage'), ('OG', 'BMA', 'Brandmeldeanlage'), ('OG', 'STE', 'Steuerung'),
    ('UG', 'AL', 'Alarm'), ('UG', 'ST', 'Störung'),
    ('TM', '123456_001Haus', 'Verwaltungsgebäude Haus 1'), ('TM', '123456_001Ort', 'Eingangshalle'),
    ('TM', '123456_002Haus', 'Werkstatt'), ('TM', '123456_002Ort', 'Rolltor Hof'),
    ('TM', '654321_001Haus', 'Bettenhaus'), ('TM', '654321_001Ort', 'Station 3');

INSERT INTO T_ALARMAN_TEXT (FILENAME, TEXT_TEMPL, EDITORS, CHDAT, CHUID) VALUES
    ('123456_001_ALA_AL_01', E'Einbruchalarm im <Haus>\r\nBitte <Ort> prüfen.', '0000004;', now() - interval '5 months', 1),
    ('123456_001_ALA_ST_02', E'Störung der Alarmanlage im <Haus>', '0000003;', now() - interval '1 month', 3),
    ('123456_001_BMA_AL_03', E'Feueralarm im <Haus>\r\nSammelplatz vor <Ort>.', '0000004;0000005;', now(), 2),
    ('123456_002_ALA_AL_01', E'Alarm in der <Haus>\r\nZugang über <Ort>.', '', now() - interval '8 months', 1),
    ('654321_001_BMA_AL_01', E'Feueralarm im <Haus>, <Ort>', '0000005;', now() - interval '2 months', 2),
    ('654321_001_STE_ST_12', E'Störung der Steuerung, <Ort>', '0000004;', NULL, NULL);
UPDATE T_ALARMAN_TEXT SET TEXT = replace(replace(TEXT_TEMPL, '<Haus>', l1.VALUE), '<Ort>', l2.VALUE)
    FROM T_ALARMAN_LOOKUP l1, T_ALARMAN_LOOKUP l2
    WHERE l1.KEY = left(FILENAME, 10) || 'Haus' AND l2.KEY = left(FILENAME, 10) || 'Ort';

INSERT INTO ixuser VALUES
    (1, 'Admin, Anna', '0000001', 10), (2, 'Meier, Max', '0000002', 10), (3, 'Schulz, Sara', '0000003', 10),
    (4, 'Wagner, Willi', '0000004', 10), (5, 'Becker, Bea', '0000005', 10);

-- Groups 10 to 50; policies at GroupLevel 100, 300, 500 and 600; group 50 may not read site 654321.
INSERT INTO T_RKVVSecPolicy VALUES
    (100, 'Alarmierungsmanagement', 100, 1, 1, NULL),
    (300, 'Alarmierungsmanagement', 300, 1, 1, NULL),
    (500, 'Alarmierungsmanagement', 500, 1, 1, NULL),
    (600, 'Alarmierungsmanagement', 600, 1, 0, NULL),
    (301, 'Alarmierungsmanagement', 300, 1, 1, NULL),
    (302, 'Alarmierungsmanagement', 300, 0, 0, '654321');

INSERT INTO ixXTab VALUES
    (1, 1, 10), (1, 2, 20), (1, 3, 30), (1, 4, 40), (1, 5, 50),
    (9, 10, 100), (9, 20, 300), (9, 30, 500), (9, 40, 600), (9, 50, 301), (9, 50, 302),
    (4, 1001, 20), (4, 1002, 20), (4, 1003, 30);

INSERT INTO fmsProject VALUES (1001, '123456-001', 2), (1002, '123456-002', 2), (1003, '654321-001', 3);

INSERT INTO T_FMS_Person VALUES
    ('0000001', 'Admin, Anna  ', 'Admin', 'Anna'), ('0000002', 'Meier, Max  ', 'Meier', 'Max'),
    ('0000003', 'Schulz, Sara', 'Schulz', 'Sara'), ('0000004', 'Wagner, Willi', 'Wagner', 'Willi'),
    ('0000005', 'Becker, Bea', 'Becker', 'Bea');

INSERT INTO T_telvz_vwMitarbeiterErw VALUES
    (1, '030 1234', '100', '0170 1000001', 'anna.admin@example.org', 'IT'),
    (2, '030 1234', '200', '0170 1000002', 'max.meier@example.org', 'Technik'),
    (3, '089 5678', '300', '0170 1000003', 'sara.schulz@example.org', 'Technik'),
    (4, '089 5678', '400', '0170 1000004', 'willi.wagner@example.org', 'Haustechnik'),
    (5, '030 1234', '500', '0170 1000005', 'bea.becker@example.org', 'Empfang');
