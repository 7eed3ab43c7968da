-- Tables read by Databases (TbComuni, StatiEsteri), typeTipoToponimo and typeCCIAA.
-- No rows: the data is loaded by whoever runs the database.

-- Municipalities and, with an empty CoProvin, foreign countries.
CREATE TABLE TbComuni (
    CoCatCas NVARCHAR(4) NOT NULL PRIMARY KEY,
    CoDescri NVARCHAR(100) NOT NULL,
    CoProvin NVARCHAR(2) NULL,
    CoCAP NVARCHAR(5) NULL,
    CoCAPGenerico BIT NULL,
    CoCan BIT NULL,
    CoCRE INT NULL,
    CoCodIstat NVARCHAR(6) NULL,
    DataInizioVal DATETIME NOT NULL,
    DataFineVal DATETIME NULL
);
GO

-- Street types; IdTipoToponimoBase points to the base type of a variant.
CREATE TABLE TbTipoToponimo (
    IdTipoToponimo INT NOT NULL PRIMARY KEY,
    Descrizione NVARCHAR(50) NOT NULL,
    Attivo BIT NOT NULL,
    IdTipoToponimoBase INT NULL,
    Ordine INT NOT NULL
);
GO

-- Chambers of commerce, by their two-letter code.
CREATE TABLE TbCCIAA (
    CodCCIAA NVARCHAR(2) NOT NULL PRIMARY KEY,
    Descrizione NVARCHAR(100) NOT NULL
);
GO
