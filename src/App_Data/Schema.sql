-- Tables behind the APACHE II report (PostgreSQL). Loaded by run.sh; safe to load again.
CREATE TABLE IF NOT EXISTS Hospital (
    HospitalName     text NOT NULL,
    HospitalAddress1 text,
    HospitalAddress2 text,
    HospitalAddress3 text,
    HospitalAddress4 text,
    HospitalPhone    text,
    HospitalEmail    text
);

CREATE TABLE IF NOT EXISTS Patient (
    Pt_No       text PRIMARY KEY,
    PatientName text,
    Sex         char(1),
    PTD_DOB     date,
    Address1    text,
    Address2    text,
    Address3    text
);

CREATE TABLE IF NOT EXISTS Admission (
    IP_NO     text PRIMARY KEY,
    Pt_No     text NOT NULL REFERENCES Patient (Pt_No),
    AdmitDate timestamp NOT NULL,
    BedNo     text
);

-- One row per APACHE II evaluation: the points of each parameter (NULL where not recorded),
-- the total score and the predicted death rate in percent.
CREATE TABLE IF NOT EXISTS ApacheII (
    ApacheIIId         serial PRIMARY KEY,
    Pt_No              text NOT NULL REFERENCES Patient (Pt_No),
    RecordedAt         timestamp NOT NULL DEFAULT now(),
    Temprature         integer,
    Mean               integer,
    HeartRate          integer,
    RespitoryRate      integer,
    Fio2               integer,
    Fio2PaO2           integer,
    Abgs               integer,
    ArtrtialPh         integer,
    SerumSodium        integer,
    SerumPottasium     integer,
    Haematocrit        integer,
    SerumCreatWith     integer,
    SerumCreateWithout integer,
    Wbc                integer,
    Glasgow            integer,
    Age                integer,
    ChronicOrgan       integer,
    ApacheScore        numeric,
    DeathRate          numeric
);
