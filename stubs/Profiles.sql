-- Stand-in for the host's section library: the sections the rule's tables name, and one more
-- section of a listed class that the rule's master table lacks.
CREATE TABLE Profiles (Class TEXT, Section TEXT, Height REAL, Width REAL);
INSERT INTO Profiles VALUES ('AYR C', 'AYR C16032', 160, 60);
INSERT INTO Profiles VALUES ('AYR C', 'AYR C20025', 200, 65);
INSERT INTO Profiles VALUES ('GEN Z', 'GEN Z20020', 200, 70);
INSERT INTO Profiles VALUES ('GEN Z', 'GEN Z25025', 250, 75);
