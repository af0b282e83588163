-- Schema of the program's own database, BMA.mdb (an SQLite file here), made beside the exe by the build.
-- Tables and columns as the code reads and writes them; dates are text 'yyyy-MM-dd HH:mm:ss'.

-- Where the agent's data file is: written by the settings screen (Flag 'A' = agent, TemplateId '1').
CREATE TABLE DbPath (
    TemplateId   TEXT,
    TemplatePath TEXT,
    TemplateDS   TEXT,
    OptionalPwd  TEXT,
    Flag         TEXT
);

-- The built-in message templates (list views and previews).
CREATE TABLE TEMPLATE (
    TemplateID      INTEGER PRIMARY KEY,
    TemplateName    TEXT,
    TemplateDS      TEXT,
    TemplatePath    TEXT,
    OptionalPWD     TEXT,
    AdditionalInfo  TEXT,
    MobileField     TEXT,
    TempMessage     TEXT,
    MobileFieldType TEXT,
    REMOVEDUPLICATE TEXT,
    Condition       TEXT,
    Flag            TEXT
);

-- The templates the list views run (gettemplatedata_preview): AdditionalInfo names the tables of
-- the agent data file; TemplatePath and OptionalPWD are taken from the configured DbPath row.
INSERT INTO TEMPLATE (TemplateID, TemplateName, TemplateDS, AdditionalInfo, MobileField, REMOVEDUPLICATE, Flag) VALUES
    (1, 'Premium Due', 'Access', 'policies,client', 'MobileNo', 'False', 'A'),
    (2, 'Premium Outstanding', 'Access', 'policies,client', 'MobileNo', 'False', 'A'),
    (3, 'SB List', 'Access', 'policies,client,sb', 'MobileNo', 'False', 'A'),
    (4, 'Maturity', 'Access', 'policies,client', 'MobileNo', 'False', 'A'),
    (5, 'Lapsed', 'Access', 'policies,client', 'MobileNo', 'False', 'A'),
    (6, 'Anniversary', 'Access', 'client', 'MobileNo', 'False', 'A'),
    (7, 'Birthday', 'Access', 'client', 'MobileNo', 'False', 'A'),
    (8, 'Other Investment', 'Access', 'OTHINVEST', 'TELNO', 'False', 'A'),
    (9, 'Client List', 'Access', 'client', 'MobileNo', 'False', 'A'),
    (31, 'Multiple Due', 'Access', 'policies,client,family,multipledue', 'MOBILENO', 'False', 'A');
