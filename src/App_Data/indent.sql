-- Tables for the outlet's automatic store requisition, with a little sample data whose dates
-- follow the current date. Loading it again starts everything afresh.
DROP TABLE IF EXISTS store_req_item, store_req, stock, consumption, item, item_type, outlet_store, store;

CREATE TABLE store (st_code varchar(10) PRIMARY KEY, st_name varchar(100) NOT NULL);
-- The outlet's rows per store, with the end date of its last store requisition.
CREATE TABLE outlet_store (oud_outletcode varchar(10), oud_storecode varchar(10) REFERENCES store, oud_laststorereqdt date,
    PRIMARY KEY (oud_outletcode, oud_storecode));
CREATE TABLE item_type (mcc_code varchar(10) PRIMARY KEY, mcc_desc varchar(100));
CREATE TABLE item (it_code varchar(20) PRIMARY KEY, itc_alias varchar(50), itc_desc varchar(200), mcc_code varchar(10) REFERENCES item_type);
CREATE TABLE consumption (st_code varchar(10) REFERENCES store, it_code varchar(20) REFERENCES item, cons_date date, qty integer);
CREATE TABLE stock (st_code varchar(10) REFERENCES store, it_code varchar(20) REFERENCES item, qoh numeric);
CREATE TABLE store_req (srq_slno serial PRIMARY KEY, srq_date timestamp DEFAULT now(), srq_outletcode varchar(10), srq_storecode varchar(10),
    srq_rqstype varchar(1), srq_priority varchar(1), srq_rqtby varchar(100), srq_rqtto varchar(1), srq_usercode varchar(20),
    srq_remarks varchar(200), srq_autoreqdate date, srq_autoreqtype varchar(10));
CREATE TABLE store_req_item (srn_sno serial PRIMARY KEY, srq_slno integer REFERENCES store_req, it_code varchar(20), srn_qty integer,
    uom_qty integer, uom_type varchar(1), srn_qoh varchar(20), srn_remarks varchar(200));

INSERT INTO store VALUES ('ST1', 'Main Pharmacy'), ('ST2', 'General Store');
INSERT INTO outlet_store VALUES ('OUT1', 'ST1', current_date - 10), ('OUT1', 'ST2', NULL);
INSERT INTO item_type VALUES ('TAB', 'TABLETS'), ('INJ', 'INJECTIONS');
INSERT INTO item VALUES ('IT1', 'PARA500', 'PARACETAMOL 500MG TABLET', 'TAB'), ('IT2', 'AMOX250', 'AMOXICILLIN 250MG CAPSULE', 'TAB'),
    ('IT3', 'CEF1G', 'CEFTRIAXONE 1G INJECTION', 'INJ');
INSERT INTO consumption VALUES ('ST1', 'IT1', current_date - 6, 4), ('ST1', 'IT3', current_date - 5, 3),
    ('ST2', 'IT1', current_date - 3, 100), ('ST2', 'IT1', current_date - 2, 5), ('ST2', 'IT1', current_date - 1, 7),
    ('ST2', 'IT3', current_date - 1, 2), ('ST2', 'IT2', current_date, 9);
INSERT INTO stock VALUES ('ST2', 'IT1', 40), ('ST2', 'IT3', 15);
