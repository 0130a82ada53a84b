CREATE TABLE Vendors (Id INTEGER, Name TEXT, City TEXT)
INSERT INTO Vendors VALUES (1, 'Acme', 'Paris')
INSERT INTO Vendors VALUES (2, 'Globex', 'Berlin')
INSERT INTO Vendors VALUES (3, 'Initech', 'Paris')
