-- Optima's configuration catalog: the companies of the installation.
CREATE TABLE CDN.Bazy (Baz_BazId INTEGER PRIMARY KEY, Baz_Nazwa NVARCHAR(40) COLLATE NOCASE, Baz_NazwaBazy NVARCHAR(128) COLLATE NOCASE);
INSERT INTO CDN.Bazy (Baz_Nazwa, Baz_NazwaBazy) VALUES ('Firma Demo', 'CDN_Firma_Demo'), ('Firma Druga', 'CDN_Firma_Druga');
