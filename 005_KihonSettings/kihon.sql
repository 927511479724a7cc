-- Schema of the kihon (school basic data) database that 002, 005, 007, 008, 009, 012 and 013 read.
-- keyno is the row id; the other columns are text as the programs read and write them.
CREATE TABLE IF NOT EXISTS kihon (
    keyno INTEGER PRIMARY KEY AUTOINCREMENT,
    schoolname TEXT,
    abbreviation TEXT,
    headmastername TEXT,
    pursername TEXT,
    schoolno TEXT,
    course TEXT,
    postno TEXT,
    address TEXT,
    tel TEXT,
    fax TEXT,
    email TEXT,
    drive TEXT,
    e_schoolname TEXT,
    e_headmastername TEXT,
    e_address TEXT
);
