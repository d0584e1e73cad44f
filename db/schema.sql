-- The lab's tables; safe to load again on every start.
CREATE TABLE IF NOT EXISTS reference_hospital (
    rh_code   varchar(20) PRIMARY KEY,
    rhc_desc  varchar(200) NOT NULL
);

CREATE TABLE IF NOT EXISTS reject_reason (
    rs_code   varchar(20) PRIMARY KEY,
    rsc_desc  varchar(200) NOT NULL,
    rs_type   varchar(5) NOT NULL
);

-- One test of a sample sent in by a referring hospital, with its accept or reject mark.
CREATE TABLE IF NOT EXISTS lab_sample (
    bmc_slno          varchar(30) NOT NULL,
    bmc_cnt           varchar(10) NOT NULL,
    pd_code           varchar(30) NOT NULL,
    tsc_pdcodesub     varchar(30) NOT NULL,
    destinationmhcode varchar(20) NOT NULL,
    ho_code           varchar(20) NOT NULL,
    rh_code           varchar(20) NOT NULL REFERENCES reference_hospital,
    smc_slno          varchar(30) NOT NULL,
    bill_no           varchar(30) NOT NULL,
    sample_type       varchar(50) NOT NULL,
    patient_id        varchar(30) NOT NULL DEFAULT '',
    patient_name      varchar(200) NOT NULL DEFAULT '',
    mobile_no         varchar(20) NOT NULL DEFAULT '',
    ref_clinic_mrn_no varchar(30) NOT NULL DEFAULT '',
    test_name         varchar(200) NOT NULL DEFAULT '',
    sample_date       timestamp NOT NULL,
    accept_status     varchar(1),
    accept_by         varchar(30),
    accept_on         timestamp,
    reject_status     varchar(1),
    reject_by         varchar(30),
    reject_on         timestamp,
    reject_remark     varchar(500),
    PRIMARY KEY (bmc_slno, bmc_cnt, pd_code, tsc_pdcodesub, destinationmhcode)
);
