-- The accessory database QuataFen.mdb that StartaProg looks for beside the program: name days,
-- first names, church-year holidays and parishes, read by modTillbehor.vb and modImportText.vb.
-- The build turns this text into the file with sqlite3; the program reads it through the OleDb
-- stand-in in stubs/. Columns are read by position. A parish code is the municipality code
-- followed by a two-digit number of the parish within it in this file; ID adds a two-digit
-- suffix, where 00 marks a parish that no longer exists.

CREATE TABLE [Namn] ([Mån] INT, [Dag] INT, [Namn_äldre] TEXT(100) COLLATE NOCASE,
    [Namn_1901] TEXT(100) COLLATE NOCASE, [Namn_2001] TEXT(100) COLLATE NOCASE, PRIMARY KEY ([Mån], [Dag]));
CREATE TABLE [Tolkning] ([Namn] TEXT(50) COLLATE NOCASE, [Kön] TEXT(1) COLLATE NOCASE, [Betydelse] TEXT(255) COLLATE NOCASE);
CREATE TABLE [Helgdagar] ([Nr] INT PRIMARY KEY, [Svenska] TEXT(100) COLLATE NOCASE, [Latin] TEXT(100) COLLATE NOCASE);
CREATE TABLE [Län] ([Kod] TEXT(2), [Län] TEXT(50) COLLATE NOCASE);
CREATE TABLE [Kommun] ([Kod] TEXT(4), [Kommun] TEXT(50) COLLATE NOCASE);
CREATE TABLE [Församling] ([ID] TEXT(10) PRIMARY KEY, [Kod] TEXT(6), [Församling] TEXT(100) COLLATE NOCASE, [Webadress] TEXT(255) COLLATE NOCASE);
CREATE TABLE [Orter] ([Nr] INT, [Kod] TEXT(6), [Ort] TEXT(100) COLLATE NOCASE);

-- Name days of January in the 2001 list of the Swedish almanac.
INSERT INTO [Namn] ([Mån], [Dag], [Namn_2001]) VALUES
 (1, 1, ''), (1, 2, 'Svea'), (1, 3, 'Alfred Alfrida'), (1, 4, 'Rut'), (1, 5, 'Hanna Hannele'),
 (1, 6, 'Kasper Melker Baltsar'), (1, 7, 'August Augusta'), (1, 8, 'Erland'), (1, 9, 'Gunnar Gunder'),
 (1, 10, 'Sigurd Sigbritt'), (1, 11, 'Jan Jannike'), (1, 12, 'Frideborg Fridolf'), (1, 13, 'Knut'),
 (1, 14, 'Felix Felicia'), (1, 15, 'Laura Lorentz'), (1, 16, 'Hjalmar Helmer'), (1, 17, 'Anton Tony'),
 (1, 18, 'Hilda Hildur'), (1, 19, 'Henrik'), (1, 20, 'Fabian Sebastian'), (1, 21, 'Agnes Agneta'),
 (1, 22, 'Vincent Viktor'), (1, 23, 'Frej Freja'), (1, 24, 'Erika'), (1, 25, 'Paul Pål'),
 (1, 26, 'Bodil Boel'), (1, 27, 'Göte Göta'), (1, 28, 'Karl Karla'), (1, 29, 'Diana'),
 (1, 30, 'Gunilla Gunhild'), (1, 31, 'Ivar Joar');

INSERT INTO [Tolkning] VALUES
 ('Agnes', 'F', 'Grekiska, ren, kysk'),
 ('Alfred', 'M', 'Fornengelska, alvernas rådgivare'),
 ('August', 'M', 'Latin, den upphöjde'),
 ('Diana', 'F', 'Romersk gudinna för jakten'),
 ('Erika', 'F', 'Kvinnlig form av Erik, ensam härskare'),
 ('Felix', 'M', 'Latin, lycklig'),
 ('Gunnar', 'M', 'Fornnordiska, strid och krigare'),
 ('Hanna', 'F', 'Hebreiska, nåd'),
 ('Henrik', 'M', 'Tyska, hem och härskare'),
 ('Ivar', 'M', 'Fornnordiska, idegran och krigare'),
 ('Jan', 'M', 'Kortform av Johannes, hebreiska, Gud är nådig'),
 ('Karl', 'M', 'Fornnordiska, fri man'),
 ('Rut', 'F', 'Hebreiska, väninna'),
 ('Viktor', 'M', 'Latin, segrare');

-- The church year as KalHelgdagar_Läs reads it: 1-11 fixed days, 31-58 the days that follow
-- Easter, 70-73 the words that build the names of Sundays.
INSERT INTO [Helgdagar] VALUES
 (1, 'Nyårsdagen', 'Circumcisio Domini'), (2, 'Trettondedag jul', 'Epiphania Domini'),
 (3, 'Kyndelsmässodagen', 'Purificatio Mariae'), (4, 'Första maj', ''),
 (5, 'Midsommardagen', 'Nativitas Johannis Baptistae'), (6, 'Alla helgons dag', 'Omnium Sanctorum'),
 (7, 'Domsöndagen', ''), (8, 'advent', 'Adventus'), (9, 'Juldagen', 'Nativitas Domini'),
 (10, 'Annandag jul', 'Sancti Stephani'), (11, 'Sveriges nationaldag', ''),
 (31, 'Skärtorsdagen', 'Coena Domini'), (32, 'Påskdagen', 'Pascha'), (33, 'Långfredagen', 'Parasceve'),
 (34, 'Annandag påsk', 'Feria secunda Paschatos'), (35, 'Pingstdagen', 'Pentecoste'),
 (36, 'Annandag pingst', 'Feria secunda Pentecostes'), (37, 'Kristi himmelsfärds dag', 'Ascensio Domini'),
 (38, 'Heliga trefaldighets dag', 'Trinitatis'), (39, 'Den helige Mikaels dag', 'Michaelis'),
 (40, 'Trefaldighet', 'Trinitatis'), (41, 'Påsk', 'Pascha'), (42, 'Palmsöndagen', 'Dominica Palmarum'),
 (43, 'Fastan', 'Judica'), (44, 'Midfastosöndagen', 'Laetare'), (45, '3 söndagen i fastan', 'Oculi'),
 (46, '2 söndagen i fastan', 'Reminiscere'), (47, '1 söndagen i fastan', 'Invocavit'),
 (48, 'Fastlagssöndagen', 'Esto mihi'), (49, 'Sexagesima', 'Sexagesima'), (50, 'Septuagesima', 'Septuagesima'),
 (51, 'Marie bebådelsedag', 'Annuntiatio Mariae'), (52, '1 söndagen efter påsk', 'Quasimodogeniti'),
 (53, '2 söndagen efter påsk', 'Misericordia Domini'), (54, '3 söndagen efter påsk', 'Jubilate'),
 (55, '4 söndagen efter påsk', 'Cantate'), (56, 'Bönsöndagen', 'Rogate'),
 (57, '6 söndagen efter påsk', 'Exaudi'), (58, 'Apostladagen', ''),
 (70, 'Söndag', 'Dominica'), (71, 'efter', 'post'), (72, 'före', ''), (73, 'i', '');

INSERT INTO [Län] VALUES ('03', 'Uppsala län');
INSERT INTO [Kommun] VALUES ('0305', 'Håbo'), ('0319', 'Älvkarleby'), ('0330', 'Knivsta'), ('0331', 'Heby'),
 ('0360', 'Tierp'), ('0380', 'Uppsala'), ('0381', 'Enköping'), ('0382', 'Östhammar');
INSERT INTO [Församling] VALUES
 ('03190101', '031901', 'Älvkarleby', ''), ('03190201', '031902', 'Skutskär', ''),
 ('03800101', '038001', 'Uppsala domkyrkoförsamling', ''), ('03800201', '038002', 'Gamla Uppsala', ''),
 ('03600101', '036001', 'Tierp', ''), ('03820101', '038201', 'Östhammar', '');
INSERT INTO [Orter] VALUES (1, '031901', 'Älvkarleby'), (2, '031901', 'Marma'), (3, '031901', 'Gårdskär'),
 (1, '031902', 'Skutskär'), (2, '031902', 'Harnäs');
