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
