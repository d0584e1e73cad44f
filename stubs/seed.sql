-- Stands in for the data the rest of the hospital system holds: reference hospitals, reject
-- reasons and pending samples for HO code HO1, dated today again on every start.
INSERT INTO reference_hospital VALUES ('RH1', 'City General Hospital'), ('RH2', 'North Clinic'), ('RH3', 'Lakeside Medical Centre')
    ON CONFLICT DO NOTHING;
INSERT INTO reject_reason VALUES ('R1', 'Sample haemolysed', 'P'), ('R2', 'Label missing', 'P'), ('R3', 'Insufficient quantity', 'P'),
    ('R9', 'Pharmacy item damaged', 'S')
    ON CONFLICT DO NOTHING;
INSERT INTO lab_sample (bmc_slno, bmc_cnt, pd_code, tsc_pdcodesub, destinationmhcode, ho_code, rh_code, smc_slno, bill_no,
                        sample_type, patient_id, patient_name, mobile_no, ref_clinic_mrn_no, test_name, sample_date)
SELECT v.*, date_trunc('day', now()) + interval '9 hours' FROM (VALUES
    ('B101', '1', 'P100', 'CBC', 'MH1', 'HO1', 'RH1', 'S5001', 'BL900', 'Blood', 'PT01', 'Anna Thomas', '5550101', 'MRN11', 'Complete blood count'),
    ('B102', '1', 'P200', 'LFT', 'MH1', 'HO1', 'RH1', 'S5001', 'BL900', 'Blood', 'PT01', 'Anna Thomas', '5550101', 'MRN11', 'Liver function test'),
    ('B103', '1', 'P300', 'URC', 'MH1', 'HO1', 'RH2', 'S5002', 'BL901', 'Urine', 'PT02', 'Ravi Kumar', '5550102', 'MRN12', 'Urine culture'),
    ('B104', '1', 'P400', 'TSH', 'MH1', 'HO1', 'RH3', 'S5003', 'BL902', 'Serum', 'PT03', 'Maria Lopez', '5550103', 'MRN13', 'Thyroid stimulating hormone')
) AS v
ON CONFLICT (bmc_slno, bmc_cnt, pd_code, tsc_pdcodesub, destinationmhcode) DO UPDATE SET sample_date = EXCLUDED.sample_date;
