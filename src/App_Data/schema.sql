CREATE TABLE IF NOT EXISTS hospital (
    hospital_id serial PRIMARY KEY,
    hospital_name text NOT NULL,
    hospital_address text NOT NULL,
    hospital_phone text NOT NULL,
    hospital_decimal integer NOT NULL DEFAULT 2
);
CREATE TABLE IF NOT EXISTS doctor (doc_code text PRIMARY KEY, doc_name text NOT NULL);
CREATE TABLE IF NOT EXISTS room_type (rtc_code text PRIMARY KEY, rtc_desc text NOT NULL);
CREATE TABLE IF NOT EXISTS salutation (sac_code text PRIMARY KEY, sacalias text NOT NULL);
CREATE TABLE IF NOT EXISTS patient (
    pt_no text PRIMARY KEY,
    sac_code text NOT NULL REFERENCES salutation,
    ptc_ptname text NOT NULL
);
-- bkc_cancel: F carried forward, A allotted, C cancelled
CREATE TABLE IF NOT EXISTS room_booking (
    bk_slno serial PRIMARY KEY,
    doc_code text NOT NULL REFERENCES doctor,
    rtc_code text NOT NULL REFERENCES room_type,
    pt_no text NOT NULL REFERENCES patient,
    bkd_date date NOT NULL,
    bkc_cancel char(1) NOT NULL
);
