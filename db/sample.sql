-- Sample data. Transaction dates are counted from the day it is loaded, so the default range of
-- the page (yesterday to today) finds rows.

INSERT INTO hospital VALUES ('H001', 'Green Valley Hospital', '12 Lake Road, Kochi', '0484 2345678', 3, 2);

INSERT INTO app_user VALUES ('U001', 'Anita Rao'), ('U002', 'Ravi Kumar');
-- U001 may see the Rate column; U002 may not.
INSERT INTO user_right VALUES ('U001', 'H001', 'IT', 'REP_SHOW_RATE');

INSERT INTO outlet VALUES ('OU01', 'Main Pharmacy', 'H001'), ('OU02', 'Ward Store', 'H001'),
    ('OU03', 'Children''s Ward', 'H001');

INSERT INTO item VALUES
    ('IT001', 'PARACETAMOL 500MG TAB', 'PCM500'),
    ('IT002', 'AMOXICILLIN 250MG CAP', 'AMX250'),
    ('IT003', 'NORMAL SALINE 500ML', 'NS500'),
    ('IT004', 'SURGICAL GLOVES SIZE 7', 'GLV7'),
    ('IT005', 'PANTOPRAZOLE 40MG TAB', 'PAN40');

INSERT INTO transaction_type VALUES
    ('DI', 'DEPARTMENT ISSUE'), ('CON', 'STOCK CONSUMPTION'), ('DE', 'DAMAGE ENTRY'),
    ('ADJ', 'STOCK ADJUSTMENT'), ('SRET', 'STORE RETURN');

INSERT INTO stock_transaction (doc_type, docno, docdate, ou_code, it_code, trans_value, qty, loose, batch, rate, mrp, remarks) VALUES
    ('DI',   'DI/0001',   current_date - 1 + time '10:30', 'OU01', 'IT001', 'ISSUE',       10, 0, 'B101', 12.5,  15.75, 'To ward 3'),
    ('DI',   'DI/0002',   current_date + time '09:15',     'OU01', 'IT002', 'ISSUE',        5, 2, 'B202', 30.25, 42,    NULL),
    ('DI',   'DI/0005',   current_date + time '16:00',     'OU01', 'IT001', 'ISSUE',        8, 0, 'B101', 12.5,  15.75, 'To casualty'),
    ('CON',  'CON/0001',  current_date - 1 + time '14:30', 'OU01', 'IT003', 'CONSUMPTION',  3, 0, 'B303', 20,    28.5,  'Theatre use'),
    ('DE',   'DE/0001',   current_date + time '11:00',     'OU01', 'IT004', 'DAMAGE',       1, 0, 'B404', 8,     10,    'Torn pack'),
    ('ADJ',  'ADJ/0001',  current_date - 1 + time '16:45', 'OU02', 'IT005', 'EXCESS',       2, 0, 'B505', 45,    60,    'Stock count'),
    ('SRET', 'SRET/0001', current_date + time '12:00',     'OU02', 'IT001', 'RETURN',       4, 0, 'B101', 12.5,  15.75, 'Unused'),
    ('DI',   'DI/0003',   current_date + time '15:20',     'OU02', 'IT003', 'ISSUE',        6, 0, 'B303', 20,    28.5,  NULL),
    ('CON',  'CON/0002',  current_date - 5 + time '13:10', 'OU02', 'IT002', 'CONSUMPTION',  2, 1, 'B202', 30.25, 42,    'Ward round'),
    ('DI',   'DI/0004',   current_date - 10 + time '08:40', 'OU01', 'IT005', 'ISSUE',       2, 0, 'B505', 45,    60,    NULL),
    ('ADJ',  'ADJ/0002',  current_date + time '10:00',     'OU03', 'IT005', 'SHORTAGE',     1, 0, 'B505', 45,    60,    'Stock count');

INSERT INTO patient VALUES ('PT000123', 'Meera Nair'), ('PT000456', 'John Mathew'), ('OP2024', 'Sara Thomas');
