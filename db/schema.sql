-- Schema of the Indent Transaction View: the hospital, its users' rights, outlets, items, stock
-- transactions and patients. Loaded by scripts/start.sh into a new database.

CREATE TABLE hospital (
    hoc_code          varchar(10) PRIMARY KEY,
    hoc_name          varchar(100) NOT NULL,
    address           varchar(200),
    hoc_phone         varchar(30),
    inventory_decimal integer NOT NULL,  -- decimal places of the Rate column
    hospital_decimal  integer NOT NULL   -- decimal places of the Selling Rate column
);

CREATE TABLE app_user (
    usr_code varchar(10) PRIMARY KEY,
    usr_name varchar(60) NOT NULL
);

CREATE TABLE user_right (
    usr_code  varchar(10) REFERENCES app_user,
    hoc_code  varchar(10) REFERENCES hospital,
    module    varchar(10),
    unique_id varchar(40),
    PRIMARY KEY (usr_code, hoc_code, module, unique_id)
);

CREATE TABLE outlet (
    ou_code  varchar(10) PRIMARY KEY,
    ouc_desc varchar(60) NOT NULL,
    hoc_code varchar(10) NOT NULL REFERENCES hospital
);

CREATE TABLE item (
    it_code   varchar(15) PRIMARY KEY,
    itc_desc  varchar(100) NOT NULL,
    itc_alias varchar(10)
);

-- DI, CON, DE, ADJ and SRET, the codes that the page's check boxes stand for.
CREATE TABLE transaction_type (
    doc_type   varchar(4) PRIMARY KEY,
    trans_name varchar(40) NOT NULL
);

CREATE TABLE stock_transaction (
    id          serial PRIMARY KEY,
    doc_type    varchar(4) NOT NULL REFERENCES transaction_type,
    docno       varchar(20) NOT NULL,
    docdate     timestamp NOT NULL,
    ou_code     varchar(10) NOT NULL REFERENCES outlet,
    it_code     varchar(15) NOT NULL REFERENCES item,
    trans_value varchar(30),
    qty         integer,
    loose       integer,
    batch       varchar(20),
    rate        numeric(12, 4),
    mrp         numeric(12, 4),
    remarks     varchar(200)
);
CREATE INDEX stock_transaction_docdate ON stock_transaction (docdate);

CREATE TABLE patient (
    pt_no   varchar(20) PRIMARY KEY,
    pt_name varchar(100) NOT NULL
);
