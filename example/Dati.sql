-- A small data set for the example: a few municipalities, street types and chambers of commerce.
INSERT INTO TbComuni (CoCatCas, CoDescri, CoProvin, CoCAP, CoCAPGenerico, CoCan, CoCRE, CoCodIstat, DataInizioVal, DataFineVal) VALUES ('H501', 'ROMA', 'RM', '00100', 1, 0, 7, '058091', '1871-01-01', '9999-12-31');
INSERT INTO TbComuni (CoCatCas, CoDescri, CoProvin, CoCAP, CoCAPGenerico, CoCan, CoCRE, CoCodIstat, DataInizioVal, DataFineVal) VALUES ('F205', 'MILANO', 'MI', '20100', 1, 0, 9, '015146', '1861-01-01', '9999-12-31');
INSERT INTO TbComuni (CoCatCas, CoDescri, CoProvin, CoCAP, CoCAPGenerico, CoCan, CoCRE, CoCodIstat, DataInizioVal, DataFineVal) VALUES ('A345', 'L''AQUILA', 'AQ', '67100', 0, 0, 1, '066049', '1861-01-01', '9999-12-31');
INSERT INTO TbComuni (CoCatCas, CoDescri, CoProvin, CoCAP, CoCAPGenerico, CoCan, CoCRE, CoCodIstat, DataInizioVal, DataFineVal) VALUES ('L219', 'TORINO', 'TO', '10100', 1, 0, 12, '001272', '1861-01-01', '9999-12-31');
INSERT INTO TbComuni (CoCatCas, CoDescri, CoProvin, CoCAP, CoCAPGenerico, CoCan, CoCRE, CoCodIstat, DataInizioVal, DataFineVal) VALUES ('Z114', 'REGNO UNITO', '', '', 0, 0, 0, NULL, '1900-01-01', '9999-12-31');
INSERT INTO TbTipoToponimo (IdTipoToponimo, Descrizione, Attivo, IdTipoToponimoBase, Ordine) VALUES (1, 'VIA', 1, NULL, 1);
INSERT INTO TbTipoToponimo (IdTipoToponimo, Descrizione, Attivo, IdTipoToponimoBase, Ordine) VALUES (2, 'PIAZZA', 1, NULL, 2);
INSERT INTO TbTipoToponimo (IdTipoToponimo, Descrizione, Attivo, IdTipoToponimoBase, Ordine) VALUES (3, 'CORSO', 1, NULL, 3);
INSERT INTO TbTipoToponimo (IdTipoToponimo, Descrizione, Attivo, IdTipoToponimoBase, Ordine) VALUES (4, 'P.ZZA', 1, 2, 4);
INSERT INTO TbCCIAA (CodCCIAA, Descrizione) VALUES ('RM', 'ROMA');
INSERT INTO TbCCIAA (CodCCIAA, Descrizione) VALUES ('MI', 'MILANO');
INSERT INTO TbCCIAA (CodCCIAA, Descrizione) VALUES ('TO', 'TORINO');
