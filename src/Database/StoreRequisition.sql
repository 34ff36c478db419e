-- Schema of the store to store requisition, and sample master data.
-- Issuing, closing and receipt marking are done on other screens; their columns are here for this page's checks.

CREATE TABLE hospital (
    mh_code  varchar(10) PRIMARY KEY,
    mhc_desc varchar(100) NOT NULL
);

-- The one settings row.
CREATE TABLE hospital_settings (
    hs_centralhospital boolean NOT NULL DEFAULT false,           -- stores may ask stores of other hospitals
    hs_mhcode          varchar(10) NOT NULL REFERENCES hospital, -- the hospital, where the store serves one hospital
    ouc_multireq       char(1) NOT NULL DEFAULT 'Y',             -- N: a store must mark its receipts before it asks again
    oun_strereqdays    integer NOT NULL DEFAULT 0
);

CREATE TABLE store (
    st_code  varchar(10) PRIMARY KEY,
    psc_desc varchar(100) NOT NULL,
    mh_code  varchar(10) NOT NULL REFERENCES hospital
);

CREATE TABLE item_category (
    mc_code varchar(10) PRIMARY KEY,
    mc_desc varchar(100) NOT NULL
);

CREATE TABLE item (
    it_code  varchar(10) PRIMARY KEY,
    it_desc  varchar(100) NOT NULL,
    it_alias varchar(20) NOT NULL,
    it_uom   varchar(10) NOT NULL,
    mc_code  varchar(10) NOT NULL REFERENCES item_category
);

-- Stock of an item in a store, and its reorder level and qty there.
CREATE TABLE item_stock (
    st_code        varchar(10) REFERENCES store,
    it_code        varchar(10) REFERENCES item,
    itn_qoh        numeric NOT NULL DEFAULT 0,
    itn_reminlvl   numeric,
    itn_reorderqty numeric,
    PRIMARY KEY (st_code, it_code)
);

CREATE TABLE store_req (
    src_slno       serial PRIMARY KEY,
    src_code       varchar(6) NOT NULL,                      -- doc number within the financial year
    src_finyear    integer NOT NULL,
    src_date       timestamp NOT NULL DEFAULT now(),
    src_type       char(1) NOT NULL,                         -- P Specific, S Stock
    src_priority   char(1) NOT NULL,                         -- L Low, H High
    src_reqby      varchar(100) NOT NULL,
    src_reqto      char(1) NOT NULL,                         -- S a store, P a pharmacy
    src_stcode     varchar(10) NOT NULL REFERENCES store,    -- the store that asks
    src_tostcode   varchar(10) REFERENCES store,             -- the store asked
    src_phcode     varchar(10) REFERENCES store,             -- the pharmacy asked
    src_destmhcode varchar(10) NOT NULL REFERENCES hospital, -- the hospital asked
    src_usercode   varchar(20) NOT NULL,
    src_cancel     char(1) NOT NULL DEFAULT 'N',             -- Y cancelled
    src_close      char(1) NOT NULL DEFAULT 'N'              -- Y closed
);

CREATE TABLE store_req_item (
    srn_slno     serial PRIMARY KEY,
    src_slno     integer NOT NULL REFERENCES store_req,
    srn_order    integer NOT NULL,
    it_code      varchar(10) NOT NULL REFERENCES item,
    srn_qty      numeric NOT NULL,
    srn_qoh      numeric NOT NULL DEFAULT 0,
    srn_reolevel numeric NOT NULL DEFAULT 0,
    srn_reoqty   numeric NOT NULL DEFAULT 0,
    srn_remark   varchar(90) NOT NULL DEFAULT '',
    srn_cancel   char(1) NOT NULL DEFAULT 'N',               -- C deleted from the requisition, Y requisition cancelled
    srn_supqty   numeric NOT NULL DEFAULT 0                  -- supplied by the store asked
);

-- Issues against a requisition; the store that asked marks their receipt.
CREATE TABLE store_issue (
    sis_slno   serial PRIMARY KEY,
    src_slno   integer NOT NULL REFERENCES store_req,
    sis_date   timestamp NOT NULL DEFAULT now(),
    sis_marked char(1) NOT NULL DEFAULT 'N'                  -- Y receipt marked
);

INSERT INTO hospital VALUES ('H01', 'City General Hospital'), ('H02', 'Lakeside Hospital');

INSERT INTO hospital_settings (hs_centralhospital, hs_mhcode) VALUES (true, 'H01');

INSERT INTO store VALUES
    ('S01', 'Main Store', 'H01'),
    ('S02', 'Ward Store', 'H01'),
    ('S03', 'Theatre Store', 'H01'),
    ('S04', 'Central Store', 'H02'),
    ('S05', 'Casualty Store', 'H02');

INSERT INTO item_category VALUES ('C01', 'Tablets'), ('C02', 'Injections'), ('C03', 'Surgical');

INSERT INTO item VALUES
    ('I001', 'Paracetamol 500mg', 'PCM500', 'TAB', 'C01'),
    ('I002', 'Amoxicillin 250mg', 'AMX250', 'CAP', 'C01'),
    ('I003', 'Ceftriaxone 1g', 'CFX1G', 'VIAL', 'C02'),
    ('I004', 'Insulin Regular', 'INSR', 'VIAL', 'C02'),
    ('I005', 'Surgical Gloves 7', 'GLV7', 'PAIR', 'C03'),
    ('I006', 'Gauze Roll', 'GAUZE', 'ROLL', 'C03');

INSERT INTO item_stock VALUES
    ('S01', 'I001', 5000, 1000, 2000), ('S01', 'I002', 800, 500, 1000), ('S01', 'I003', 300, 100, 200),
    ('S01', 'I004', 40, 20, 50), ('S01', 'I005', 600, 200, 400), ('S01', 'I006', 150, 50, 100),
    ('S02', 'I001', 100, 200, 500), ('S02', 'I002', 300, 100, 200), ('S02', 'I003', 10, 20, 40),
    ('S02', 'I004', 5, 5, 10), ('S02', 'I005', 60, NULL, NULL), ('S02', 'I006', 20, 30, 60),
    ('S03', 'I003', 50, 20, 40), ('S03', 'I005', 100, 150, 300), ('S03', 'I006', 80, 40, 80),
    ('S04', 'I001', 3000, 500, 1000), ('S04', 'I003', 200, 50, 100), ('S04', 'I005', 400, 100, 200),
    ('S05', 'I001', 50, 100, 200), ('S05', 'I006', 30, 20, 40);
