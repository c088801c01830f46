-- Schema of data\data.mdb, the program's own database (the Jet stand-in reads it as SQLite).
-- The build turns this file into data\data.mdb next to the exe.
CREATE TABLE languages (id COUNTER PRIMARY KEY, gguid TEXT DEFAULT (lower(hex(randomblob(16)))), tid DOUBLE DEFAULT 0, [language] TEXT);
CREATE TABLE translations (id INTEGER, gguid TEXT, tid DOUBLE, word MEMO, [language] TEXT, [translation] MEMO);
CREATE TABLE [template] (id COUNTER PRIMARY KEY, gguid TEXT, tid DOUBLE, seed TEXT, body OLEOBJECT);
CREATE TABLE addons (id COUNTER PRIMARY KEY, nameaddons TEXT, seed TEXT, short_description TEXT, description MEMO, body OLEOBJECT, category TEXT);
