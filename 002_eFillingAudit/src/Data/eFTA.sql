-- The form catalogue (eFTA.dll): one row for each assessment year and form. The build makes the
-- SQLite file eFTA.dll beside eFillingAudit.exe from this text. Folders are relative to the
-- program's folder.
CREATE TABLE eFTA (
    SrNo INTEGER, FormNo TEXT, Assyear TEXT, Active INTEGER,
    DllFile TEXT, SchemaFile TEXT, Prefix TEXT, FormDescription TEXT,
    ExcelTemplatePath TEXT, ExcelTemplate TEXT, ExcelSamplePath TEXT, ExcelSample TEXT,
    NameSpace TEXT, NamespaceTobeRepace TEXT, NamespaceTobeRepace1 TEXT, NamespaceTobeRepace2 TEXT,
    NamespaceRepaceWith TEXT, ExcelCurrentVersion TEXT, DataSetName TEXT, DataSetPrefix TEXT);

INSERT INTO eFTA VALUES (1, '29B', '2016-17', -1,
    'eFTA29B1617.dll', 'F29B1617.xsd', '29B',
    'Form 29B: report under section 115JB of the Income-tax Act for computing the book profits of a company',
    'Templates', 'Form29B_1617.xls', 'Samples', 'Form29B_1617_Sample.xls',
    '', '', '', '', '', '1.0', 'F29B', '');
