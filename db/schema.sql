-- The Outside Test List's tables, in their plainest working form.
CREATE TABLE patient (
    pt_no text PRIMARY KEY,
    ptc_ptname text NOT NULL,
    ptc_sex text, -- M, F, T or O; NULL where not recorded
    ptc_dob date NOT NULL
);

-- Group procedures and their sub-procedures alike.
CREATE TABLE procedure (
    pd_code text PRIMARY KEY,
    pdc_desc text NOT NULL
);

-- A bill, raised by a doctor (do_code) and, for an inpatient, from a nursing station (ns_code).
CREATE TABLE bill (
    bmc_slno serial PRIMARY KEY,
    bm_no text NOT NULL,
    bm_date date NOT NULL,
    pt_no text NOT NULL REFERENCES patient,
    do_code text,
    ns_code text
);

-- One test of a bill line (bmc_slno, bmc_cnt) for procedure pd_code: tsc_pdcodesub is the
-- sub-procedure tested, or pd_code itself for a single procedure.
CREATE TABLE outsidetest (
    bmc_slno integer NOT NULL REFERENCES bill,
    bmc_cnt integer NOT NULL,
    pd_code text NOT NULL REFERENCES procedure,
    tsc_pdcodesub text NOT NULL REFERENCES procedure,
    tsc_outside smallint NOT NULL DEFAULT 0, -- 1 sent outside, 0 in-house
    tsc_testoutsideremarks text,
    ftp_filename text, -- the result file's stored name, NULL where none is attached
    filename text, -- its shown name
    catfoldername text, -- its category folder
    PRIMARY KEY (bmc_slno, bmc_cnt, tsc_pdcodesub)
);

CREATE TABLE hospitalsettings (
    webimagepath text NOT NULL -- base URL of the server that holds patient files
);

INSERT INTO hospitalsettings VALUES ('http://127.0.0.1:8085');
