-- Schema of VETRINA's database, Data/data.mdb beside VETRINA.exe (an Access file in the
-- product; here SQLite, opened through stubs/OleDb). The build runs this file to make it.
-- Declared types decide the .NET types read back: DOUBLE -> Double, INTEGER -> Int64,
-- TEXT -> String, BLOB -> Byte(), DATETIME -> Date.

-- Database version checked by ControllaDataBase: one row.
CREATE TABLE versione (
    id INTEGER PRIMARY KEY AUTOINCREMENT,
    numero INTEGER DEFAULT 0
);

-- Event log (SalvaLog), sent to the server and emptied by ScaricaDati.
CREATE TABLE eventi (
    id INTEGER PRIMARY KEY AUTOINCREMENT,
    tid DOUBLE DEFAULT 0,
    descrizione TEXT DEFAULT '',
    stato INTEGER DEFAULT 0,
    idcatalogo INTEGER DEFAULT 0
);

-- One strip per category.
CREATE TABLE categorie (
    id INTEGER PRIMARY KEY AUTOINCREMENT,
    idserver INTEGER DEFAULT 0,
    ordid INTEGER DEFAULT 0,
    tid DOUBLE DEFAULT 0,
    nome TEXT DEFAULT '',
    linkimmagine TEXT DEFAULT '',
    immaginetid DOUBLE DEFAULT 0,
    immagine BLOB
);

-- One tile per catalogue.
CREATE TABLE documenti (
    id INTEGER PRIMARY KEY AUTOINCREMENT,
    idserver INTEGER DEFAULT 0,
    idcategoria INTEGER DEFAULT 0,
    ordid INTEGER DEFAULT 0,
    tid DOUBLE DEFAULT 0,
    revlabel TEXT DEFAULT '',
    nome TEXT DEFAULT '',
    linkfile TEXT DEFAULT '',
    linkfilethumb TEXT DEFAULT '',
    filetid DOUBLE DEFAULT 0,
    filethumb BLOB,
    badge INTEGER DEFAULT 0
);

-- Pages of each catalogue: search text, image link, extracted images, favourite flag.
CREATE TABLE pagine (
    id INTEGER PRIMARY KEY AUTOINCREMENT,
    idserver INTEGER DEFAULT 0,
    npagina INTEGER DEFAULT 0,
    testi TEXT DEFAULT '',
    linkimmagine TEXT DEFAULT '',
    immagine BLOB,
    immaginepr BLOB,
    preferita INTEGER DEFAULT 0
);

-- Notices from the server; dataora is written as text 'yyyy-MM-dd HH:mm:ss'.
CREATE TABLE notifiche (
    id INTEGER PRIMARY KEY AUTOINCREMENT,
    idserver INTEGER,
    tid DOUBLE,
    tidnotifica DOUBLE,
    dataora DATETIME,
    titolo TEXT DEFAULT '',
    testo TEXT DEFAULT '',
    documento INTEGER DEFAULT 0,
    documento_rev_label TEXT DEFAULT '',
    documento_nome TEXT DEFAULT '',
    nuova INTEGER DEFAULT 1
);

-- Settings: one row, param holds the encrypted JSON (anonymous id).
CREATE TABLE settaggi (
    id INTEGER PRIMARY KEY AUTOINCREMENT,
    param TEXT DEFAULT '',
    tnotifiche DOUBLE DEFAULT 0
);
