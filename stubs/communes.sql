-- The commune base (communes.accdb), as a readable SQLite script: the build makes the base from it
-- next to the program off Windows, where the OLE DB stand-in (OleDb.vb) opens it.
CREATE TABLE Commune (
    Id_Commune INTEGER PRIMARY KEY,
    Insee TEXT NOT NULL,
    Nom TEXT NOT NULL,
    PtrDep INTEGER
);
INSERT INTO Commune (Id_Commune, Insee, Nom, PtrDep) VALUES
    (1, '2B247', 'Pietralba', 20),
    (2, '2B033', 'Bastia', 20),
    (3, '2B096', 'Corte', 20),
    (4, '2B050', 'Calvi', 20);
