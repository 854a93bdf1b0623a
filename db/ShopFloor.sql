-- ShopFloor database schema (qe_creator): the tables and views that the program's SQL uses.

CREATE TABLE tbl_trans_log (
    serial int,
    item_code nvarchar(100),
    tran_type nvarchar(1),
    build_at nvarchar(2),
    ship_at nvarchar(2),
    nsid nvarchar(20),
    ns_name nvarchar(100),
    time_stamp datetime DEFAULT (getdate()),
    qty int,
    item_type nvarchar(1),
    qty_done int DEFAULT (0),
    location nvarchar(4),
    user_name nvarchar(100),
    due datetime
);

CREATE TABLE tbl_users (
    number int,
    user_name nvarchar(50),
    passhash varbinary(64),
    full_name nvarchar(100),
    role int,
    sessionid2 int,
    pcid nvarchar(255),
    pcid2 nvarchar(255),
    build int,
    transfer int,
    ship int,
    unship int,
    last_login datetime,
    version2 nvarchar(50)
);

CREATE VIEW view_users_shopfloor AS
    SELECT number, user_name, passhash, full_name, role, sessionid2, pcid, pcid2, build, transfer, ship, unship
    FROM tbl_users;

CREATE TABLE tbl_control (
    ShopFloor_On nvarchar(1)
);

CREATE TABLE tbl_config (
    id int,
    product nvarchar(100),
    status int
);

CREATE TABLE tbl_attachments (
    id int,
    filename nvarchar(255),
    [file] varbinary(max),
    dateadded datetime
);

CREATE TABLE tbl_err_log (
    serial nvarchar(50),
    errCode nvarchar(100),
    errMessage nvarchar(max)
);

CREATE TABLE tbl_heavy_parts (
    internalId nvarchar(20),
    itemId nvarchar(100),
    description nvarchar(255),
    OldDesc nvarchar(100)
);

-- A sales order's configurations: one "S" row per configuration serial.
CREATE VIEW SoMasterAssy AS
    SELECT serial AS id, nsid AS order_internal_id, ship_at AS ship
    FROM tbl_trans_log WHERE tran_type = 'S';

-- Sales orders whose fulfilment ("F" row, item_code the order number) is recorded.
CREATE VIEW SoFulFilledAssy AS
    SELECT s.nsid AS order_internal_id
    FROM tbl_trans_log AS s INNER JOIN tbl_trans_log AS f ON f.item_code = s.ns_name AND f.tran_type = 'F'
    WHERE s.tran_type = 'S';

CREATE VIEW subAssemblies AS
    SELECT * FROM tbl_trans_log WHERE tran_type = 'A';
