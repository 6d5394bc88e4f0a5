-- Informes.accdb (a SQLite file here): the machine's disk and processor ids.
CREATE TABLE Config (Num_hd TEXT, Micro TEXT);
INSERT INTO Config VALUES ('A1B2C3D4', 'BFEBFBFF000906EA');
