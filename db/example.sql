-- Example data for trying the program: an admin user (admin / secret), parts, two assemblies
-- to build at 16 and transfer to 01, and a sales order (SO5001) whose assembly is built and
-- shipped at 01. Their NetSuite records are in example-netsuite/.

INSERT INTO tbl_users (number, user_name, passhash, full_name, role, sessionid2, pcid, pcid2, build, transfer, ship, unship)
VALUES (1, 'admin', HASHBYTES('SHA2_512', 'secret'), 'Ada Admin', 1, 0, '', '', 1, 1, 1, 1);

INSERT INTO tbl_heavy_parts (internalId, itemId, description, OldDesc) VALUES
    ('11', 'FRAME-A', 'Aluminium frame', 'FRAME-A'),
    ('12', 'BOLT-M8', 'Bolt M8', 'BOLT-M8'),
    ('13', 'GASKET-R', 'Rubber gasket', 'GASKET-R');

INSERT INTO tbl_config (id, product, status) VALUES (500, 'Glass door', 4), (501, 'Glass door', 4), (502, 'Window', 4);

INSERT INTO tbl_trans_log (serial, item_code, tran_type, build_at, ship_at, nsid, ns_name, qty, item_type, qty_done, location) VALUES
    (500, 'TEMP-D-500', 'A', '16', '01', '900001', 'TEMP-D-500', 1, 'D', 0, ''),
    (500, 'TEMP-D-500', 'W', '16', '01', '900002', 'WO900002', 1, 'D', 0, ''),
    (500, 'TEMP-D-500', 'T', '16', '01', '900003', 'TO900003', 1, 'D', 0, ''),
    (501, 'TEMP-D-501', 'A', '16', '01', '900011', 'TEMP-D-501', 1, 'D', 0, ''),
    (501, 'TEMP-D-501', 'W', '16', '01', '900012', 'WO900012', 1, 'D', 0, ''),
    (501, 'TEMP-D-501', 'T', '16', '01', '900013', 'TO900013', 1, 'D', 0, ''),
    (502, 'Window', 'S', '01', '01', '900030', 'SO5001', 1, 'M', 0, ''),
    (502, 'ATL-502', 'A', '01', '01', '900021', 'ATL-502', 1, 'M', 0, ''),
    (502, 'ATL-502', 'W', '01', '01', '900022', 'WO900022', 1, 'M', 0, '');
