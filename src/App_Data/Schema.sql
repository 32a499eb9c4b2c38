-- The registration page's tables; safe to load again.
CREATE TABLE IF NOT EXISTS salutation (
    sa_code integer PRIMARY KEY,
    sa_alias varchar(20) NOT NULL
);
INSERT INTO salutation VALUES (1, 'MR.'), (2, 'MRS.'), (3, 'MS.'), (4, 'MISS'), (5, 'MASTER'), (6, 'BABY'), (7, 'DR.')
ON CONFLICT DO NOTHING;

CREATE SEQUENCE IF NOT EXISTS patient_no_seq;
CREATE TABLE IF NOT EXISTS patient (
    pt_no varchar(20) PRIMARY KEY,
    ho_code varchar(20) NOT NULL,
    sa_code integer REFERENCES salutation,
    ptc_ptname varchar(35) NOT NULL,
    ptc_firstname varchar(35) NOT NULL,
    ptc_sex char(1) NOT NULL,
    ptd_dob date NOT NULL,
    pt_yearage integer NOT NULL,
    pt_monthage integer NOT NULL,
    pt_dayage integer NOT NULL,
    ptc_pradd1 varchar(40) NOT NULL,
    ptc_mobile varchar(25),
    ptc_ent char(1) NOT NULL,
    created_at timestamp NOT NULL DEFAULT now()
);
