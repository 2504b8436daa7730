-- The rule's support tables. Columns are read by position.
CREATE TABLE UK_SPT_MezzanineFloor (SectionName TEXT, Description TEXT, TypeNameText TEXT, Thickness REAL,
    Standard TEXT, HolePositionOffset REAL, HolesPerColumn INTEGER, HoleCentres REAL, StdVerticalOffset REAL,
    InsetCleatOffset REAL, LegGaugeLine INTEGER, InsetExtraOffset REAL, BeamOffsetFactor REAL);
INSERT INTO UK_SPT_MezzanineFloor VALUES ('AYR C16032', 'C section 160 x 1.6', 'AYR C', 1.6, 'AYR', 0, 2, 100, 50, 40, 1, 0, 0.5);
INSERT INTO UK_SPT_MezzanineFloor VALUES ('GEN Z20020', 'Z section 200 x 2.0', 'GEN Z', 2.0, 'GEN', 20, 1, 0, 75, 45, 0, 5, 15);
INSERT INTO UK_SPT_MezzanineFloor VALUES ('GEN Z25025', 'Z section 250 x 2.5', 'GEN Z', 2.5, 'OTHER', 0, 2, 100, 75, 45, 0, 5, 15);

CREATE TABLE UK_SPT_MezzFloorStandards_New (ID INTEGER, Standard TEXT, TiePosition TEXT, TieClass TEXT, TieSection TEXT,
    Manufacturer TEXT, TieProjection REAL, HoleDiameter REAL, HoleShape TEXT, OddTieTopHoles INTEGER, RodLengths TEXT);
INSERT INTO UK_SPT_MezzFloorStandards_New VALUES (1, 'AYR', 'Bottom', 'Round bar', 'M12', 'AYR', 25, 14, 'Round', 0, '300,400,500,600,700,800,900,1000');
INSERT INTO UK_SPT_MezzFloorStandards_New VALUES (2, 'GEN', 'Top', 'Round bar', 'M12', 'None', 30, 18, 'Square', 1, '');
INSERT INTO UK_SPT_MezzFloorStandards_New VALUES (3, 'OTHER', 'Bottom', 'Round bar', 'M10', 'OTHER', 20, 12, 'Round', 0, '350,450,550,650,750,850,950');

CREATE TABLE UK_CMB_AntiSagRodType_Mezz (ID INTEGER, Description TEXT, TypeNameText TEXT, SectionName TEXT,
    ManufacturerStd TEXT, "Rod Type" TEXT);
INSERT INTO UK_CMB_AntiSagRodType_Mezz VALUES (1, 'Tie of the floor standard', 'Round bar', 'M12', 'Standard', 'Standard');
INSERT INTO UK_CMB_AntiSagRodType_Mezz VALUES (2, 'M12 threaded rod', 'Round bar', 'M12', 'AYR', 'Rod');
INSERT INTO UK_CMB_AntiSagRodType_Mezz VALUES (3, '40 mm strut', 'Tube', 'STRUT40', 'AYR', 'Strut');
INSERT INTO UK_CMB_AntiSagRodType_Mezz VALUES (4, 'M10 threaded rod', 'Round bar', 'M10', 'OTHER', 'Rod');

-- The lists of the property pages: key, text shown.
CREATE TABLE UK_CMB_VerticalOffsetType_Mezz (Key TEXT, Text TEXT);
INSERT INTO UK_CMB_VerticalOffsetType_Mezz VALUES ('Standard', 'Standard offset'), ('UserDefined', 'User defined');
CREATE TABLE UK_CMB_TiePositions_Mezz (Key TEXT, Text TEXT);
INSERT INTO UK_CMB_TiePositions_Mezz VALUES ('None', 'No ties'), ('MidSpan', 'Mid span'), ('ThirdSpan', 'Third span'),
    ('QuarterSpan', 'Quarter span'), ('UserDefined', 'User defined');
CREATE TABLE UK_CMB_ThreadedRodLenType_Mezz (Key TEXT, Text TEXT);
INSERT INTO UK_CMB_ThreadedRodLenType_Mezz VALUES ('Standard Length', 'Standard length'), ('User Length', 'User length'),
    ('User Projection', 'User projection');
CREATE TABLE UK_CMB_OddTiePosition_Mezz (Key TEXT, Text TEXT);
INSERT INTO UK_CMB_OddTiePosition_Mezz VALUES ('None', 'No odd tie'), ('Offset', 'Offset'), ('Staggered', 'Staggered'),
    ('TopHoles', 'Top holes');
CREATE TABLE UK_CMB_PlacementOfOddTie_Mezz (Key TEXT, Text TEXT);
INSERT INTO UK_CMB_PlacementOfOddTie_Mezz VALUES ('Left', 'Left'), ('Right', 'Right');

-- The string table: prompts, titles and messages by id.
CREATE TABLE UPSStrings (ID INTEGER, Text TEXT);
INSERT INTO UPSStrings VALUES
    (83031, 'First corner of the floor'),
    (83032, 'Opposite corner of the floor'),
    (83225, 'Mezzanine floor, direct fix'),
    (83246, 'Mezzanine floor, inset'),
    (83247, 'Mezzanine floor, over-sail'),
    (83216, 'Floor'),
    (83401, 'Parameters'),
    (83217, 'Tie set-out'),
    (83218, 'Tie type'),
    (83242, 'This section is not in the mezzanine floor table.'),
    (83243, 'This section has no leg gauge line, so the cleat holes cannot be made equal.'),
    (83244, 'The floor standard allows no odd tie in the top holes.'),
    (83245, 'The floor standard offers no such tie type.');
