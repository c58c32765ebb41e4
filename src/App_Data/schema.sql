-- Database of the OP consolidated refund page (PostgreSQL). Only what the page's data layer reads or writes.

CREATE TABLE hospital (
    mh_code         varchar(10) PRIMARY KEY,
    mhc_name        varchar(100) NOT NULL,
    mhn_decimal     integer NOT NULL DEFAULT 2,        -- decimal places of amounts
    mhc_gst         char(1) NOT NULL DEFAULT 'N',      -- GST (tax) enabled
    hon_fmonth      integer NOT NULL DEFAULT 4,        -- first month of the financial year
    mhc_webimagepath varchar(200) NOT NULL DEFAULT '', -- web path holding PatientPhoto/
    mhn_canceldays  integer NOT NULL DEFAULT 0         -- days a refund may still be cancelled
);

CREATE TABLE users (
    us_code  varchar(20) PRIMARY KEY,
    usc_name varchar(100) NOT NULL
);

CREATE TABLE user_rights (
    us_code    varchar(20) NOT NULL REFERENCES users,
    mh_code    varchar(10) NOT NULL REFERENCES hospital,
    urc_module varchar(10) NOT NULL,
    urc_screen varchar(50) NOT NULL,
    urc_delete char(1) NOT NULL DEFAULT 'N',
    PRIMARY KEY (us_code, mh_code, urc_module, urc_screen)
);

CREATE TABLE discount_authority (
    da_code  varchar(10) PRIMARY KEY,
    dac_desc varchar(100) NOT NULL
);

CREATE TABLE user_authority (
    us_code varchar(20) NOT NULL REFERENCES users,
    da_code varchar(10) NOT NULL REFERENCES discount_authority,
    PRIMARY KEY (us_code, da_code)
);

CREATE TABLE counter (
    cn_code  varchar(10) PRIMARY KEY,
    cnc_desc varchar(100) NOT NULL
);

-- a cash close or day close of a counter
CREATE TABLE day_close (
    dc_slno  serial PRIMARY KEY,
    cn_code  varchar(10) NOT NULL REFERENCES counter,
    dcd_date timestamp NOT NULL
);

CREATE TABLE swipe_machine (
    sw_code  varchar(10) PRIMARY KEY,
    swc_desc varchar(100) NOT NULL,
    bkc_code varchar(10) NOT NULL                      -- bank of the machine
);

CREATE TABLE patient (
    pt_no      varchar(20) PRIMARY KEY,
    sac_alias  varchar(10) NOT NULL DEFAULT '',        -- salutation
    ptc_ptname varchar(100) NOT NULL,
    ptc_sex    varchar(10) NOT NULL DEFAULT '',
    ptd_dob    date,
    ptc_photo  varchar(200) NOT NULL DEFAULT ''
);

CREATE TABLE doctor (
    do_code  varchar(10) PRIMARY KEY,
    doc_name varchar(100) NOT NULL
);

CREATE TABLE customer (
    cu_code  varchar(10) PRIMARY KEY,
    cuc_name varchar(100) NOT NULL
);

CREATE TABLE insurer (
    ins_slno varchar(10) PRIMARY KEY,
    inc_desc varchar(100) NOT NULL
);

CREATE TABLE scheme (
    sc_code  varchar(10) PRIMARY KEY,
    scc_desc varchar(100) NOT NULL
);

CREATE TABLE procedure_category (
    pc_code  varchar(10) PRIMARY KEY,
    pcc_desc varchar(100) NOT NULL
);

CREATE TABLE procedure (
    pd_code  varchar(10) PRIMARY KEY,
    pdc_desc varchar(100) NOT NULL,
    pc_code  varchar(10) NOT NULL REFERENCES procedure_category
);

-- the OP consolidated bill of a visit
CREATE TABLE op_consolidated (
    opc_slno   varchar(20) PRIMARY KEY,
    op_no      varchar(20) NOT NULL,                   -- bill number
    opd_date   timestamp NOT NULL,
    opc_cacr   char(1) NOT NULL,                       -- C cash, R credit
    mh_code    varchar(10) NOT NULL REFERENCES hospital,
    pt_no      varchar(20) NOT NULL REFERENCES patient,
    op_vistno  varchar(20) NOT NULL,                   -- visit serial
    do_code    varchar(10) REFERENCES doctor,
    cu_code    varchar(10) REFERENCES customer,
    ins_slno   varchar(10) REFERENCES insurer,
    sc_code    varchar(10) REFERENCES scheme,
    opc_copayded_insslno  varchar(10) NOT NULL DEFAULT '',
    opc_copayded_cucode   varchar(10) NOT NULL DEFAULT '',
    opc_copayded_custname varchar(100) NOT NULL DEFAULT ''
);

-- receipts (OP bills) of a consolidated bill
CREATE TABLE receipt (
    rpc_slno         varchar(20) PRIMARY KEY,
    rp_no            varchar(20) NOT NULL,
    opc_slno         varchar(20) NOT NULL REFERENCES op_consolidated,
    bl_code          varchar(10) NOT NULL,
    cn_code          varchar(10) NOT NULL REFERENCES counter,
    rpd_date         timestamp NOT NULL,
    rpn_groamt       numeric(14,3) NOT NULL DEFAULT 0,
    rpn_disamt       numeric(14,3) NOT NULL DEFAULT 0,
    rpn_refundop     numeric(14,3) NOT NULL DEFAULT 0,
    rpn_netamt       numeric(14,3) NOT NULL DEFAULT 0,
    rpn_totdeduct    numeric(14,3) NOT NULL DEFAULT 0,
    rpn_totcopayment numeric(14,3) NOT NULL DEFAULT 0,
    rpn_tottaxch     numeric(14,3) NOT NULL DEFAULT 0,
    rpn_tottaxcr     numeric(14,3) NOT NULL DEFAULT 0,
    rpn_ptpayable    numeric(14,3) NOT NULL DEFAULT 0,
    rpn_credit       numeric(14,3) NOT NULL DEFAULT 0
);

CREATE TABLE receipt_item (
    rdc_slno   serial PRIMARY KEY,
    rpc_slno   varchar(20) NOT NULL REFERENCES receipt,
    pd_code    varchar(10) NOT NULL REFERENCES procedure,
    do_code    varchar(10) REFERENCES doctor,
    rdn_amount numeric(14,3) NOT NULL                  -- net amount of the item
);

-- lab, radiology and other bills of a consolidated bill
CREATE TABLE bill (
    bmc_slno         varchar(20) PRIMARY KEY,
    bm_no            varchar(20) NOT NULL,
    opc_slno         varchar(20) NOT NULL REFERENCES op_consolidated,
    ou_code          varchar(10) NOT NULL,             -- outlet
    cn_code          varchar(10) NOT NULL REFERENCES counter,
    bmd_date         timestamp NOT NULL,
    bmn_groamt       numeric(14,3) NOT NULL DEFAULT 0,
    bmn_disamt       numeric(14,3) NOT NULL DEFAULT 0,
    bmn_refundop     numeric(14,3) NOT NULL DEFAULT 0,
    bmn_netamt       numeric(14,3) NOT NULL DEFAULT 0,
    bmn_totdeduct    numeric(14,3) NOT NULL DEFAULT 0,
    bmn_totcopayment numeric(14,3) NOT NULL DEFAULT 0,
    bmn_tottaxch     numeric(14,3) NOT NULL DEFAULT 0,
    bmn_tottaxcr     numeric(14,3) NOT NULL DEFAULT 0,
    bmn_ptpayable    numeric(14,3) NOT NULL DEFAULT 0,
    bmn_credit       numeric(14,3) NOT NULL DEFAULT 0
);

CREATE TABLE bill_item (
    bdc_slno   serial PRIMARY KEY,
    bmc_slno   varchar(20) NOT NULL REFERENCES bill,
    pd_code    varchar(10) NOT NULL REFERENCES procedure,
    bdn_qty    numeric(10,2) NOT NULL DEFAULT 1,
    bdn_rate   numeric(14,3) NOT NULL DEFAULT 0,
    bdn_amount numeric(14,3) NOT NULL                  -- net amount of the item
);

-- the consolidated refund
CREATE TABLE consolidated_refund (
    roc_slno            varchar(20) PRIMARY KEY,
    ro_no               varchar(20) NOT NULL,
    roc_cacr            char(1) NOT NULL,
    rod_date            timestamp NOT NULL,
    roc_cancel          char(1) NOT NULL DEFAULT 'N',
    opc_slno            varchar(20) NOT NULL REFERENCES op_consolidated,
    mh_code             varchar(10) NOT NULL REFERENCES hospital,
    bl_code             varchar(10) NOT NULL,
    cn_code             varchar(10) NOT NULL,
    us_code             varchar(20) NOT NULL,
    roc_finyear         varchar(10) NOT NULL DEFAULT '',
    ron_gross           numeric(14,3) NOT NULL DEFAULT 0,
    ron_discount        numeric(14,3) NOT NULL DEFAULT 0,
    ron_netamt          numeric(14,3) NOT NULL DEFAULT 0,
    ron_totdeduct       numeric(14,3) NOT NULL DEFAULT 0,
    ron_totcopayment    numeric(14,3) NOT NULL DEFAULT 0,
    ron_ptpayable       numeric(14,3) NOT NULL DEFAULT 0,
    ron_credit          numeric(14,3) NOT NULL DEFAULT 0,
    ron_cash            numeric(14,3) NOT NULL DEFAULT 0,
    ron_cheque          numeric(14,3) NOT NULL DEFAULT 0,
    ron_card            numeric(14,3) NOT NULL DEFAULT 0,
    roc_chqno           varchar(50) NOT NULL DEFAULT '',
    rod_chqdate         timestamp,
    roc_accno           varchar(50) NOT NULL DEFAULT '',
    roc_bankname        varchar(100) NOT NULL DEFAULT '',
    roc_cardno          varchar(50) NOT NULL DEFAULT '',
    roc_cardname        varchar(100) NOT NULL DEFAULT '',
    rod_expdate         timestamp,
    opc_remarks         varchar(500) NOT NULL DEFAULT '',
    ron_copayded_credit numeric(14,3) NOT NULL DEFAULT 0,
    roc_copayded_split  char(1) NOT NULL DEFAULT 'N',
    ron_saletaxch       numeric(14,3) NOT NULL DEFAULT 0,
    ron_saletaxcr       numeric(14,3) NOT NULL DEFAULT 0,
    ron_taxsplit1ch     numeric(14,3) NOT NULL DEFAULT 0,
    ron_taxsplit2ch     numeric(14,3) NOT NULL DEFAULT 0,
    ron_taxsplit1cr     numeric(14,3) NOT NULL DEFAULT 0,
    ron_taxsplit2cr     numeric(14,3) NOT NULL DEFAULT 0,
    ron_saletaxcopayded numeric(14,3) NOT NULL DEFAULT 0,
    ron_tottax          numeric(14,3) NOT NULL DEFAULT 0,
    ron_sgst            numeric(14,3) NOT NULL DEFAULT 0,
    ron_cgst            numeric(14,3) NOT NULL DEFAULT 0,
    bkc_code            varchar(10) NOT NULL DEFAULT '',
    sw_code             varchar(10) NOT NULL DEFAULT ''
);

-- refund lines written by the bill refund screens: RP for an OP receipt's item, BL for a lab bill's item;
-- pending while roc_slno is null and rfc_cancel is N
CREATE TABLE refund_line (
    rfc_slno        varchar(20) PRIMARY KEY,
    rf_no           varchar(20) NOT NULL,
    rfd_date        timestamp NOT NULL,
    billmode        char(2) NOT NULL CHECK (billmode IN ('RP', 'BL')),
    opc_slno        varchar(20) NOT NULL REFERENCES op_consolidated,
    rpc_slno        varchar(20) REFERENCES receipt,
    bmc_slno        varchar(20) REFERENCES bill,
    pd_code         varchar(10) NOT NULL REFERENCES procedure,
    do_code         varchar(10) REFERENCES doctor,
    rfn_qty         numeric(10,2) NOT NULL DEFAULT 1,
    rfn_rate        numeric(14,3) NOT NULL DEFAULT 0,
    rfn_groamt      numeric(14,3) NOT NULL DEFAULT 0,
    rfn_disper      numeric(6,2) NOT NULL DEFAULT 0,
    rfn_disamt      numeric(14,3) NOT NULL DEFAULT 0,
    rfn_netamt      numeric(14,3) NOT NULL DEFAULT 0,
    rfn_copayment   numeric(14,3) NOT NULL DEFAULT 0,
    rfn_deduct      numeric(14,3) NOT NULL DEFAULT 0,
    rfn_ptpayable   numeric(14,3) NOT NULL DEFAULT 0,
    rfn_credit      numeric(14,3) NOT NULL DEFAULT 0,
    rfn_taxper      numeric(6,2) NOT NULL DEFAULT 0,
    rfn_tottaxch    numeric(14,3) NOT NULL DEFAULT 0,
    rfn_tottaxcr    numeric(14,3) NOT NULL DEFAULT 0,
    rfn_taxsplit1ch numeric(14,3) NOT NULL DEFAULT 0,
    rfn_taxsplit1cr numeric(14,3) NOT NULL DEFAULT 0,
    rfn_taxsplit2ch numeric(14,3) NOT NULL DEFAULT 0,
    rfn_taxsplit2cr numeric(14,3) NOT NULL DEFAULT 0,
    rfc_scheme      char(1) NOT NULL DEFAULT 'N',      -- insured item
    rfc_cancel      char(1) NOT NULL DEFAULT 'N',
    roc_slno        varchar(20) REFERENCES consolidated_refund
);

-- the last consolidated refund number given, by bill location and cash/credit
CREATE TABLE refund_series (
    bl_code   varchar(10) NOT NULL,
    rsc_cacr  char(1) NOT NULL,
    rsc_prefix varchar(10) NOT NULL,
    rsn_last  integer NOT NULL DEFAULT 0,
    PRIMARY KEY (bl_code, rsc_cacr)
);

CREATE SEQUENCE consolidated_refund_slno;

-- a record being edited, locked against other users (transaction block)
CREATE TABLE trans_block (
    trc_module   varchar(10) NOT NULL,
    trc_screen   varchar(20) NOT NULL,
    trc_pkslno   varchar(20) NOT NULL,
    trc_machine  varchar(50),
    trc_osuser   varchar(50) NOT NULL DEFAULT '',
    trc_eduscode varchar(20) NOT NULL,
    trn_cur_user varchar(50),
    trd_date     timestamp NOT NULL DEFAULT now()
);

CREATE TABLE applog (
    apc_slno        serial PRIMARY KEY,
    apc_module      varchar(10),
    apc_docno       varchar(20),
    apd_docdate     timestamp,
    apc_type        varchar(20),
    apc_before      varchar(500),
    apc_action      varchar(5),
    apc_after       varchar(500),
    pt_no           varchar(20),
    us_code         varchar(20),
    apc_reason      varchar(500),
    da_code         varchar(10),
    created_us_code varchar(20),
    apc_mhcode      varchar(10),
    apc_machine     varchar(50),
    apc_osuser      varchar(50),
    apc_modulefrom  varchar(100),
    apd_created     timestamp NOT NULL DEFAULT now()
);

-- credit used by a patient under a customer, from a date
CREATE TABLE credit_limit (
    pt_no       varchar(20) NOT NULL,
    cu_code     varchar(10) NOT NULL,
    mh_code     varchar(10) NOT NULL,
    cld_fromdate timestamp NOT NULL,
    cln_used    numeric(14,3) NOT NULL DEFAULT 0,
    PRIMARY KEY (pt_no, cu_code, mh_code, cld_fromdate)
);
