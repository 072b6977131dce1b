-- The code descriptions of the print tool (CodeDesc.dll): the Sector table, whose descriptions
-- the reports show. The build makes the SQLite file beside xmlCRReport.exe from this text.
CREATE TABLE Sector (SectorCode TEXT, SectorDesc TEXT);
INSERT INTO Sector VALUES
    ('01', 'Manufacturing industry'),
    ('02', 'Trading'),
    ('03', 'Commission agents'),
    ('04', 'Builders'),
    ('05', 'Contractors'),
    ('06', 'Professionals'),
    ('07', 'Service sector'),
    ('08', 'Financial service sector'),
    ('09', 'Entertainment industry'),
    ('10', 'Others');
