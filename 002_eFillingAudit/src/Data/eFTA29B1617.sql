-- The rules of form 29B for assessment year 2016-17 (eFTA29B1617.dll, named by the catalogue's
-- DllFile). The build makes the SQLite file beside eFillingAudit.exe from this text.

-- One row for each XML element: the workbook cell or detail column it is read from, and its checks.
CREATE TABLE eFilingMaster (
    SrNo INTEGER, OrderNo INTEGER, ParentName TEXT, ElementName TEXT, SheetName TEXT,
    Row TEXT, Col TEXT, StartRow INTEGER, Validation TEXT, Mandatory TEXT, MinVal TEXT, MaxVal TEXT,
    DefaultValue TEXT, ExcelValue TEXT, ErrDesc TEXT, ErrRows TEXT, Pattern TEXT, Enum TEXT,
    SplitData TEXT, Field1 TEXT, Field2 TEXT, Field3 TEXT, ReferenceField TEXT, RepeatSequence INTEGER,
    IsRepeat TEXT, ColourCode TEXT);
INSERT INTO eFilingMaster (SrNo, OrderNo, ParentName, ElementName, SheetName, Row, Col, StartRow, Validation, Mandatory, MinVal, MaxVal, Pattern, Enum, ReferenceField, RepeatSequence, ColourCode) VALUES
    (1, 1, 'CompanyDetails', 'PAN', 'PartA', '2', '2', NULL, 'String', 'True', NULL, '10', 'PAN', NULL, 'PAN', NULL, '24'),
    (2, 2, 'CompanyDetails', 'CompanyName', 'PartA', '3', '2', NULL, 'String', 'True', NULL, '125', 'NAME', NULL, 'COMPNAME', NULL, '24'),
    (3, 3, 'CompanyDetails', 'AssessmentYear', 'PartA', '4', '2', NULL, 'String', 'True', NULL, '7', 'AY', NULL, 'FINYEAR', NULL, '24'),
    (4, 4, 'CompanyDetails', 'CompanyStatus', 'PartA', '5', '2', NULL, 'String', 'True', NULL, NULL, NULL, 'STATUS', NULL, NULL, '24'),
    (5, 5, 'CompanyDetails', 'DateOfIncorporation', 'PartA', '6', '2', NULL, 'Date', 'True', NULL, NULL, NULL, NULL, NULL, NULL, '24'),
    (6, 6, 'CompanyDetails', 'CountryOfResidence', 'PartA', '7', '2', NULL, 'String', 'False', NULL, '75', 'NAME', NULL, NULL, NULL, '24'),
    (7, 7, 'BookProfit', 'TotalBookProfit', 'PartA', '8', '2', NULL, 'Decimal', 'True', NULL, '15,2', NULL, NULL, NULL, NULL, '24'),
    (8, 8, 'BookProfit', 'TaxPayable', 'PartA', '9', '2', NULL, 'Decimal', 'True', NULL, '15,2', NULL, NULL, NULL, NULL, '24'),
    (9, 9, 'BookProfitItem', 'Particulars', 'BookProfit', 'Details', '1', 5, 'String', 'True', NULL, '100', 'NAME', NULL, NULL, 1, '24'),
    (10, 10, 'BookProfitItem', 'Nature', 'BookProfit', 'Details', '2', 5, 'String', 'True', NULL, NULL, NULL, 'NATURE', NULL, 1, '24'),
    (11, 11, 'BookProfitItem', 'Amount', 'BookProfit', 'Details', '3', 5, 'Decimal', 'True', NULL, '15,2', NULL, NULL, NULL, 1, '24'),
    (12, 12, 'Verification', 'IntermediaryCity', 'PartA', 'Static', 'Static', NULL, 'String', 'True', NULL, '75', NULL, NULL, NULL, NULL, NULL),
    (13, 13, 'Verification', 'XMLCreationDate', 'PartA', 'Static', 'Static', NULL, 'Date', 'True', NULL, NULL, NULL, NULL, NULL, NULL, NULL);

-- The workbook's data sheets: 'F' holds single cells, 'V' repeating detail rows.
CREATE TABLE SheetNames (SheetName TEXT, Rows TEXT, Columns INTEGER, FixedVariable TEXT, StartCol INTEGER, StartRow INTEGER, LastColumn INTEGER, LastRow INTEGER);
INSERT INTO SheetNames VALUES
    ('PartA', NULL, 2, 'F', NULL, NULL, NULL, NULL),
    ('BookProfit', NULL, 3, 'V', 1, 5, 3, NULL);

CREATE TABLE Pattern (PatternId TEXT, Pattern TEXT, ErrMessages TEXT, IsEnum BIT, CharNotAllowed TEXT, FirstCharAllowed TEXT, LastCharAllowed TEXT, GreaterThan TEXT, LessThan TEXT);
INSERT INTO Pattern VALUES
    ('PAN', '[A-Z]{5}[0-9]{4}[A-Z]{1}', 'Enter a valid PAN: five capital letters, four digits and a capital letter.', 0, NULL, NULL, NULL, NULL, NULL),
    ('AY', '[0-9]{4}-[0-9]{2}', 'Enter the assessment year as YYYY-YY.', 0, NULL, NULL, NULL, NULL, NULL),
    ('NAME', '', 'Enter the text without line breaks, double spaces or spaces at its ends.', 0, 'VBCRLF|DBLSPACE|TRIMSP', NULL, NULL, NULL, NULL);

CREATE TABLE Enum (EnumId TEXT, EnumVal TEXT, ComboVal TEXT);
INSERT INTO Enum VALUES
    ('STATUS', 'Domestic', 'Domestic'), ('STATUS', 'Foreign', 'Foreign'),
    ('NATURE', 'Addition', 'Addition'), ('NATURE', 'Deduction', 'Deduction');
CREATE TABLE EnumErrorMsg (EnumId TEXT, ErrMessages TEXT);
INSERT INTO EnumErrorMsg VALUES
    ('STATUS', 'Select Domestic or Foreign.'),
    ('NATURE', 'Select Addition or Deduction.');

-- Checks across cells: a foreign company must give its country of residence.
CREATE TABLE SpecialValidation (ExpressionGroupId INTEGER, ExcelSheet TEXT, Row TEXT, "Column" TEXT, LookupSheet TEXT, LookupRow TEXT, LookupColumn TEXT, ConditionValue TEXT, Expression TEXT, LogicalCondition TEXT, Message TEXT);
INSERT INTO SpecialValidation VALUES
    (1, 'PartA', '5', '2', 'PartA', '7', '2', 'Foreign', '=""', '', 'Enter the country of residence of a foreign company.');

-- Excel formulas evaluated on the DATA sheet: the tax payable is 18.5 % of the book profit.
CREATE TABLE EvaluateFormula (SrNo INTEGER, SheetName TEXT, ValidationFormula TEXT, Row TEXT, RowStart INTEGER, "Column" TEXT, Output TEXT, ErrorDesc TEXT, ErrorSheetName TEXT);
INSERT INTO EvaluateFormula VALUES
    (1, 'PartA', 'ROUND(PartA!B8*18.5/100,0)<>ROUND(PartA!B9,0)', '9', NULL, '2', 'TRUE', 'Tax payable must be 18.5 % of the book profit.', 'PartA');

-- How the XML that the DataSet writes becomes the filed XML.
CREATE TABLE ParentMapping (ChildName TEXT, ParentName TEXT);
INSERT INTO ParentMapping VALUES ('BookProfitItem', 'BookProfit');
-- No prefix: the schema has no target namespace.
CREATE TABLE TableNameSpace (ElementName TEXT, NameSpacePrefix TEXT);
INSERT INTO TableNameSpace VALUES ('All', NULL);
CREATE TABLE Schedules (SrNo INTEGER, ScheduleFinal TEXT);
INSERT INTO Schedules VALUES (1, 'CompanyDetails'), (2, 'BookProfit'), (3, 'Verification');
CREATE TABLE XMLOrdering (SrNo INTEGER, InsertBefore TEXT, ElementStart TEXT, ElementEnd TEXT);
-- The DataSet writes TaxPayable before the items; it belongs after the last of them.
CREATE TABLE XMLOrdering1 (SrNo INTEGER, ScheduleId TEXT, SeachInTo TEXT, ShiftElement TEXT, ShiftAfter TEXT, MultipleRow TEXT, Repeat BIT);
INSERT INTO XMLOrdering1 VALUES (1, '2', '<BookProfit>', '<TaxPayable>', '</BookProfitItem>', 'N', 1);
CREATE TABLE DuplicateElement (SrNo INTEGER, DummyElement TEXT, ActualElement TEXT);
INSERT INTO DuplicateElement VALUES (1, 'IntermediaryCity', 'Place'), (2, 'XMLCreationDate', 'Date');
CREATE TABLE NillableElements1 (SrNo INTEGER, LookUpafter TEXT, InsertAfter TEXT, FindElement TEXT, InsertElement TEXT);
-- A domestic company has no country of residence, but the element must be there, as nil.
CREATE TABLE NillableElements2 (SrNo INTEGER, LookUpafter TEXT, InsertAfter TEXT, FindElement TEXT, InsertElement TEXT);
INSERT INTO NillableElements2 VALUES (1, '<CompanyDetails>', '<DateOfIncorporation>', '<CountryOfResidence>',
    '      <CountryOfResidence xsi:nil="true" xmlns:xsi="http://www.w3.org/2001/XMLSchema-instance" />');

-- Excel to Excel: the sheets of the 2015-16 workbook, and where each of its values goes in this
-- year's template (the cell of the eFilingMaster row of that ParentName and ElementName).
CREATE TABLE OldSheetName (SheetName TEXT);
INSERT INTO OldSheetName VALUES ('Form29B'), ('BookProfitItems');
CREATE TABLE ExcelVersion (SheetName TEXT, ParentName TEXT, ElementName TEXT, RepeatSequence INTEGER, Row TEXT, Col TEXT, StartRow INTEGER, LastColumn INTEGER, LastRow INTEGER);
INSERT INTO ExcelVersion VALUES
    ('Form29B', 'CompanyDetails', 'PAN', NULL, '3', '2', NULL, NULL, NULL),
    ('Form29B', 'CompanyDetails', 'CompanyName', NULL, '4', '2', NULL, NULL, NULL),
    ('Form29B', 'CompanyDetails', 'CompanyStatus', NULL, '5', '2', NULL, NULL, NULL),
    ('Form29B', 'CompanyDetails', 'DateOfIncorporation', NULL, '6', '2', NULL, NULL, NULL),
    ('Form29B', 'CompanyDetails', 'CountryOfResidence', NULL, '7', '2', NULL, NULL, NULL),
    ('BookProfitItems', 'BookProfitItem', 'Particulars', 1, 'Details', '1', 6, 3, NULL),
    ('BookProfitItems', 'BookProfitItem', 'Nature', 1, 'Details', '2', 6, 3, NULL),
    ('BookProfitItems', 'BookProfitItem', 'Amount', 1, 'Details', '3', 6, 3, NULL);
