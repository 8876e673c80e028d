-- Stands in for the hospital system's Oracle database: PostgreSQL, with orafce for the Oracle SQL (TRUNC, TO_DATE, NVL) that the page writes.
CREATE EXTENSION orafce;

-- One row per procedure of a surgery request.
CREATE TABLE PATSURREQMAST (
    SR_SLNO         integer      NOT NULL,          -- the request
    PT_NO           varchar(20)  NOT NULL,          -- patient number
    PTC_PTNAME      varchar(100) NOT NULL,          -- patient name
    STC_DESC        varchar(100),                   -- surgery type
    SRC_DESC        varchar(200),                   -- surgery
    RQ_SURDATE      timestamp    NOT NULL,          -- surgery date
    RQ_STATUS       char(1),                        -- R requested, A acknowledged; other values are not pending
    PRC_PRIMARY     char(1),                        -- Y the primary procedure, N an additional one; NULL counts as primary
    SRC_ASSESSTATUS char(1)                         -- assessment: P pending, C completed, X deleted
);

-- Settings of the theatre module: one row.
CREATE TABLE THEATRESETTINGS (
    ASSESSMENT_ENABLED char(1) NOT NULL DEFAULT 'N' -- Y shows the assessment legend
);
INSERT INTO THEATRESETTINGS (ASSESSMENT_ENABLED) VALUES ('N');
