-- A company catalog: its work zones and its employees.
CREATE TABLE CDN.DefinicjeStref (DST_DstId INT PRIMARY KEY, DST_Nazwa NVARCHAR(40) COLLATE NOCASE);
INSERT INTO CDN.DefinicjeStref VALUES (1, 'Czas pracy'), (2, 'Praca zdalna');
CREATE TABLE CDN.Pracidx (PRI_PraId INTEGER PRIMARY KEY, PRI_Kod NVARCHAR(20) COLLATE NOCASE, PRI_Nazwisko NVARCHAR(40) COLLATE NOCASE, PRI_Imie1 NVARCHAR(30) COLLATE NOCASE);
INSERT INTO CDN.Pracidx (PRI_Kod, PRI_Nazwisko, PRI_Imie1) VALUES ('P001', 'Kowalski', 'Jan'), ('P002', 'Nowak', 'Anna'), ('P003', 'Wiśniewska', 'Ewa');
