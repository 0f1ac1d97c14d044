-- The outlets that the dialog looks up; names are stored upper-case.
CREATE TABLE IF NOT EXISTS OUTLET (
    OU_CODE  VARCHAR(20)  PRIMARY KEY,
    OUC_DESC VARCHAR(100) NOT NULL
);
