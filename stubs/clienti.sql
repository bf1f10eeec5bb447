-- Sample data for the example program: sqlite3 stubs/clienti.db < stubs/clienti.sql
DROP TABLE IF EXISTS clienti;
CREATE TABLE clienti (CodCli INTEGER, RagSocCli TEXT, UltimoOrdine DATETIME, Orario TEXT, Note TEXT);
INSERT INTO clienti VALUES (12, 'Lucini S.r.l.', '2020-12-25 14:30:00', '14:30:00', 'cliente storico');
INSERT INTO clienti VALUES (27, 'Rossi & Figli', '2021-03-01 09:15:00', '09:00:00', NULL);
INSERT INTO clienti VALUES (35, 'Bianchi Lucia', '2022-07-14 18:00:00', '18:45:00', 'consegna al mattino');
