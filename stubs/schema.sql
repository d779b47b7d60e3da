-- Stand-in for the TOP database schema: only the tables and columns that TOP Update reads.
-- The program reads the first row of each table; a patch script may change them.
CREATE TABLE COMPANY (
    REPOSITORY VARCHAR(255) NULL,
    VERSION VARCHAR(50) NULL
);

CREATE TABLE COMPBRANCH (
    TKOUTDIR VARCHAR(255) NULL
);
