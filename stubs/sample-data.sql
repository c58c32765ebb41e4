-- Sample data, loaded after src/App_Data/schema.sql (scripts/db.sh cas:stubs/sample-data.sql).
-- These rows stand in for what the hospital system's other screens write (hospital settings, users and
-- rights, counters, swipe machines, patients, OP consolidated bills with their receipts and lab bills,
-- and the refund lines of the bill refund screens), so that every job of the refund page can be tried.
-- Bills and refund lines are dated today (current_date), whenever the data is loaded.
-- Sign in (stubs/SignIn.vb) as ADMIN: hospital 01, bill location 01, counter C1.
--   cash bills:   000101 (Ravi Kumar), 000103 (Anita Sharma)
--   credit bills: 000102 (Ravi Kumar), 000104 (Anita Sharma), insured by Star Health, scheme Gold Plan

INSERT INTO hospital (mh_code, mhc_name, mhn_decimal, mhc_gst, hon_fmonth, mhc_webimagepath, mhn_canceldays)
VALUES ('01', 'Sample Hospital', 2, 'Y', 4, '..', 7);

INSERT INTO users (us_code, usc_name) VALUES ('ADMIN', 'Admin User');
INSERT INTO user_rights (us_code, mh_code, urc_module, urc_screen, urc_delete)
VALUES ('ADMIN', '01', 'OP', 'CONSOLIDATEDREFUND', 'Y');

INSERT INTO discount_authority (da_code, dac_desc) VALUES
    ('DA1', 'Medical Superintendent'),
    ('DA2', 'Finance Manager');
INSERT INTO user_authority (us_code, da_code) VALUES ('ADMIN', 'DA1'), ('ADMIN', 'DA2');

INSERT INTO counter (cn_code, cnc_desc) VALUES ('C1', 'OP Counter 1');

INSERT INTO swipe_machine (sw_code, swc_desc, bkc_code) VALUES
    ('7', 'HDFC Swipe Machine', 'HDFC'),
    ('8', 'SBI Swipe Machine', 'SBI');

INSERT INTO refund_series (bl_code, rsc_cacr, rsc_prefix, rsn_last) VALUES
    ('01', 'C', 'CRC', 0),
    ('01', 'R', 'CRR', 0);

INSERT INTO patient (pt_no, sac_alias, ptc_ptname, ptc_sex, ptd_dob, ptc_photo) VALUES
    ('P0001', 'Mr', 'Ravi Kumar', 'Male', DATE '1980-05-12', ''),
    ('P0002', 'Mrs', 'Anita Sharma', 'Female', DATE '1992-11-03', '');

INSERT INTO doctor (do_code, doc_name) VALUES ('D01', 'Dr. Suresh Mehta'), ('D02', 'Dr. Priya Rao');
INSERT INTO customer (cu_code, cuc_name) VALUES ('CU01', 'Star Corporate Services');
INSERT INTO insurer (ins_slno, inc_desc) VALUES ('INS1', 'Star Health Insurance');
INSERT INTO scheme (sc_code, scc_desc) VALUES ('SC01', 'Gold Plan');

INSERT INTO procedure_category (pc_code, pcc_desc) VALUES
    ('PC01', 'Consultation'),
    ('PC02', 'Laboratory'),
    ('PC03', 'Radiology'),
    ('PC04', 'Procedures');
INSERT INTO procedure (pd_code, pdc_desc, pc_code) VALUES
    ('PD01', 'General Consultation', 'PC01'),
    ('PD02', 'Specialist Consultation', 'PC01'),
    ('PD03', 'Complete Blood Count', 'PC02'),
    ('PD04', 'Lipid Profile', 'PC02'),
    ('PD05', 'Chest X-Ray', 'PC03'),
    ('PD06', 'Wound Dressing', 'PC04');

-- credit used under the customer this financial year
INSERT INTO credit_limit (pt_no, cu_code, mh_code, cld_fromdate, cln_used) VALUES
    ('P0001', 'CU01', '01', date_trunc('year', current_date), 3300),
    ('P0002', 'CU01', '01', date_trunc('year', current_date), 2880);

-- OP consolidated bills of today: a cash (C) and a credit (R) bill for each patient
INSERT INTO op_consolidated (opc_slno, op_no, opd_date, opc_cacr, mh_code, pt_no, op_vistno, do_code,
                             cu_code, ins_slno, sc_code, opc_copayded_insslno, opc_copayded_cucode, opc_copayded_custname) VALUES
    ('OPC0001', '000101', current_date + time '09:10', 'C', '01', 'P0001', 'V0001', 'D01', NULL, NULL, NULL, '', '', ''),
    ('OPC0002', '000102', current_date + time '09:40', 'R', '01', 'P0001', 'V0002', 'D01', 'CU01', 'INS1', 'SC01', '', '', ''),
    ('OPC0003', '000103', current_date + time '10:05', 'C', '01', 'P0002', 'V0003', 'D02', NULL, NULL, NULL, '', '', ''),
    ('OPC0004', '000104', current_date + time '10:30', 'R', '01', 'P0002', 'V0004', 'D02', 'CU01', 'INS1', 'SC01', '', '', '');

-- receipts (OP bills); tax is 18% on dressing (PC04), 12% on X-ray (PC03); credit bills: 10% co-payment on insured items
INSERT INTO receipt (rpc_slno, rp_no, opc_slno, bl_code, cn_code, rpd_date, rpn_groamt, rpn_disamt, rpn_refundop, rpn_netamt,
                     rpn_totdeduct, rpn_totcopayment, rpn_tottaxch, rpn_tottaxcr, rpn_ptpayable, rpn_credit) VALUES
    ('RPC0001', 'RP0001', 'OPC0001', '01', 'C1', current_date + time '09:12', 700, 0, 0, 700, 0, 0, 36, 0, 736, 0),
    ('RPC0002', 'RP0002', 'OPC0002', '01', 'C1', current_date + time '09:42', 1300, 0, 0, 1300, 0, 130, 0, 36, 130, 1206),
    ('RPC0003', 'RP0003', 'OPC0003', '01', 'C1', current_date + time '10:07', 1000, 50, 0, 950, 0, 0, 0, 0, 950, 0),
    ('RPC0004', 'RP0004', 'OPC0004', '01', 'C1', current_date + time '10:32', 1000, 0, 0, 1000, 0, 100, 0, 0, 100, 900);
INSERT INTO receipt_item (rpc_slno, pd_code, do_code, rdn_amount) VALUES
    ('RPC0001', 'PD01', 'D01', 500),
    ('RPC0001', 'PD06', 'D01', 200),
    ('RPC0002', 'PD02', 'D01', 1100),
    ('RPC0002', 'PD06', 'D01', 200),
    ('RPC0003', 'PD02', 'D02', 950),
    ('RPC0004', 'PD02', 'D02', 1000);

-- lab and radiology bills (outlet LAB)
INSERT INTO bill (bmc_slno, bm_no, opc_slno, ou_code, cn_code, bmd_date, bmn_groamt, bmn_disamt, bmn_refundop, bmn_netamt,
                  bmn_totdeduct, bmn_totcopayment, bmn_tottaxch, bmn_tottaxcr, bmn_ptpayable, bmn_credit) VALUES
    ('BMC0001', 'LB0001', 'OPC0001', 'LAB', 'C1', current_date + time '09:20', 900, 0, 0, 900, 0, 0, 0, 0, 900, 0),
    ('BMC0002', 'LB0002', 'OPC0002', 'LAB', 'C1', current_date + time '09:50', 2000, 0, 0, 2000, 0, 200, 0, 144, 200, 1944),
    ('BMC0003', 'LB0003', 'OPC0003', 'LAB', 'C1', current_date + time '10:15', 1500, 0, 0, 1500, 0, 0, 180, 0, 1680, 0),
    ('BMC0004', 'LB0004', 'OPC0004', 'LAB', 'C1', current_date + time '10:40', 1800, 0, 0, 1800, 0, 120, 0, 0, 720, 1080);
INSERT INTO bill_item (bmc_slno, pd_code, bdn_qty, bdn_rate, bdn_amount) VALUES
    ('BMC0001', 'PD03', 1, 300, 300),
    ('BMC0001', 'PD04', 1, 600, 600),
    ('BMC0002', 'PD05', 1, 1200, 1200),
    ('BMC0002', 'PD04', 1, 800, 800),
    ('BMC0003', 'PD05', 1, 1500, 1500),
    ('BMC0004', 'PD03', 2, 300, 600),
    ('BMC0004', 'PD04', 2, 600, 1200);

-- pending refund lines written by the bill refund screens (RP: an OP receipt's item, BL: a lab bill's item)
INSERT INTO refund_line (rfc_slno, rf_no, rfd_date, billmode, opc_slno, rpc_slno, bmc_slno, pd_code, do_code,
                         rfn_qty, rfn_rate, rfn_groamt, rfn_disper, rfn_disamt, rfn_netamt, rfn_copayment, rfn_deduct,
                         rfn_ptpayable, rfn_credit, rfn_taxper, rfn_tottaxch, rfn_tottaxcr,
                         rfn_taxsplit1ch, rfn_taxsplit1cr, rfn_taxsplit2ch, rfn_taxsplit2cr, rfc_scheme) VALUES
    -- 000101, cash: a consultation and a taxed dressing (receipt), a lab test (bill)
    ('RFC0001', 'RF0001', current_date + time '11:00', 'RP', 'OPC0001', 'RPC0001', NULL, 'PD01', 'D01',
     1, 500, 500, 0, 0, 500, 0, 0, 500, 0, 0, 0, 0, 0, 0, 0, 0, 'N'),
    ('RFC0002', 'RF0002', current_date + time '11:00', 'RP', 'OPC0001', 'RPC0001', NULL, 'PD06', 'D01',
     1, 200, 200, 0, 0, 200, 0, 0, 200, 0, 18, 36, 0, 18, 0, 18, 0, 'N'),
    ('RFC0003', 'RF0003', current_date + time '11:05', 'BL', 'OPC0001', NULL, 'BMC0001', 'PD03', NULL,
     1, 300, 300, 0, 0, 300, 0, 0, 300, 0, 0, 0, 0, 0, 0, 0, 0, 'N'),
    -- 000102, credit: an insured consultation, an insured taxed X-ray, a lab test not insured
    ('RFC0004', 'RF0004', current_date + time '11:10', 'RP', 'OPC0002', 'RPC0002', NULL, 'PD02', 'D01',
     1, 1100, 1100, 0, 0, 1100, 110, 0, 110, 990, 0, 0, 0, 0, 0, 0, 0, 'Y'),
    ('RFC0005', 'RF0005', current_date + time '11:15', 'BL', 'OPC0002', NULL, 'BMC0002', 'PD05', NULL,
     1, 1200, 1200, 0, 0, 1200, 120, 0, 120, 1080, 12, 0, 144, 0, 72, 0, 72, 'Y'),
    ('RFC0006', 'RF0006', current_date + time '11:15', 'BL', 'OPC0002', NULL, 'BMC0002', 'PD04', NULL,
     1, 800, 800, 0, 0, 800, 0, 0, 800, 0, 0, 0, 0, 0, 0, 0, 0, 'N'),
    -- 000103, cash: a discounted consultation (receipt), a taxed X-ray (bill)
    ('RFC0007', 'RF0007', current_date + time '11:20', 'RP', 'OPC0003', 'RPC0003', NULL, 'PD02', 'D02',
     1, 1000, 1000, 5, 50, 950, 0, 0, 950, 0, 0, 0, 0, 0, 0, 0, 0, 'N'),
    ('RFC0008', 'RF0008', current_date + time '11:25', 'BL', 'OPC0003', NULL, 'BMC0003', 'PD05', NULL,
     1, 1500, 1500, 0, 0, 1500, 0, 0, 1500, 0, 12, 180, 0, 90, 0, 90, 0, 'N'),
    -- 000104, credit: an insured consultation with a deductible (receipt), insured lab tests (bill)
    ('RFC0009', 'RF0009', current_date + time '11:30', 'RP', 'OPC0004', 'RPC0004', NULL, 'PD02', 'D02',
     1, 1000, 1000, 0, 0, 1000, 100, 50, 150, 850, 0, 0, 0, 0, 0, 0, 0, 'Y'),
    ('RFC0010', 'RF0010', current_date + time '11:35', 'BL', 'OPC0004', NULL, 'BMC0004', 'PD03', NULL,
     2, 300, 600, 0, 0, 600, 60, 0, 60, 540, 0, 0, 0, 0, 0, 0, 0, 'Y'),
    ('RFC0011', 'RF0011', current_date + time '11:35', 'BL', 'OPC0004', NULL, 'BMC0004', 'PD04', NULL,
     1, 600, 600, 0, 0, 600, 60, 0, 60, 540, 0, 0, 0, 0, 0, 0, 0, 'Y');
