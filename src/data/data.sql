-- Schema of data\data.mdb, the program's own database (the Jet stand-in reads it as SQLite).
-- The build turns this file into data\data.mdb next to the exe.
CREATE TABLE languages (id INTEGER PRIMARY KEY, gguid TEXT, tid DOUBLE, [language] TEXT);
CREATE TABLE translations (id INTEGER, gguid TEXT, tid DOUBLE, word LONGTEXT, [language] TEXT, [translation] LONGTEXT);
CREATE TABLE [template] (id INTEGER PRIMARY KEY, gguid TEXT, tid DOUBLE, seed TEXT, body OLEOBJECT);
CREATE TABLE addons (id INTEGER PRIMARY KEY, nameaddons TEXT, seed TEXT, short_description TEXT, description LONGTEXT, body OLEOBJECT, category TEXT);
