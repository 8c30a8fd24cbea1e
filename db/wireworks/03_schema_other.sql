-- Schemas locks, supply_orders and storage, as GalneRia's mappings in
-- GalneRia/src/Mappings/{Locks,SupplyOrders,Storage} give them. Every id takes its default
-- from the sequence that the mapping names. Loaded after 01_schema_oem.sql (references to oem.*).

-- locks: record locks (which table and record, when, by whom)

CREATE SCHEMA locks;

CREATE SEQUENCE locks.locks_id_seq;
CREATE TABLE locks.locks (
    id integer PRIMARY KEY DEFAULT nextval('locks.locks_id_seq'),
    tablename text,
    recordlocked bigint,
    locktime timestamp,
    status boolean,
    requestedby integer
);

-- supply_orders: orders for wire, dies and other goods sent to suppliers

CREATE SCHEMA supply_orders;

CREATE SEQUENCE supply_orders.address_id_seq;
CREATE TABLE supply_orders.address (
    id integer PRIMARY KEY DEFAULT nextval('supply_orders.address_id_seq'),
    country text,
    city text,
    postal_code text,
    address_line_1 text,
    address_line_2 text,
    address_line_3 text,
    latitude double precision,
    longitude double precision
);

CREATE SEQUENCE supply_orders.supplier_id_seq;
CREATE TABLE supply_orders.supplier (
    id integer PRIMARY KEY DEFAULT nextval('supply_orders.supplier_id_seq'),
    company_name text,
    telephone_number text,
    fax_number text,
    email_address text
);

CREATE SEQUENCE supply_orders.supplier_address_id_seq;
CREATE TABLE supply_orders.supplier_address (
    id integer PRIMARY KEY DEFAULT nextval('supply_orders.supplier_address_id_seq'),
    description text,
    supplier_id integer REFERENCES supply_orders.supplier,
    address_id integer REFERENCES supply_orders.address
);

CREATE SEQUENCE supply_orders.product_type_id_seq;
CREATE TABLE supply_orders.product_type (
    id integer PRIMARY KEY DEFAULT nextval('supply_orders.product_type_id_seq'),
    name text
);

CREATE SEQUENCE supply_orders.product_id_seq;
CREATE TABLE supply_orders.product (
    id integer PRIMARY KEY DEFAULT nextval('supply_orders.product_id_seq'),
    name text,
    product_type_id integer REFERENCES supply_orders.product_type
);

-- The three order kinds share the columns of OrderBase.

CREATE SEQUENCE supply_orders.die_order_id_seq;
CREATE TABLE supply_orders.die_order (
    id integer PRIMARY KEY DEFAULT nextval('supply_orders.die_order_id_seq'),
    order_number text,
    submit_date timestamp,
    expected_delivery_date timestamp,
    note text,
    employee_id integer REFERENCES oem.pracownik,
    supplier_id integer REFERENCES supply_orders.supplier,
    submit_address_id integer REFERENCES supply_orders.address,
    currency_id integer REFERENCES oem.waluta
);

CREATE SEQUENCE supply_orders.die_order_line_id_seq;
CREATE TABLE supply_orders.die_order_line (
    id integer PRIMARY KEY DEFAULT nextval('supply_orders.die_order_line_id_seq'),
    diameter numeric,
    diameter_tolerance_minus numeric,
    diameter_tolerance_plus numeric,
    casing_diameter numeric,
    casing_height numeric,
    quantity integer,
    die_order_id integer REFERENCES supply_orders.die_order
);

CREATE SEQUENCE supply_orders.miscellaneous_order_id_seq;
CREATE TABLE supply_orders.miscellaneous_order (
    id integer PRIMARY KEY DEFAULT nextval('supply_orders.miscellaneous_order_id_seq'),
    order_number text,
    submit_date timestamp,
    expected_delivery_date timestamp,
    note text,
    employee_id integer REFERENCES oem.pracownik,
    supplier_id integer REFERENCES supply_orders.supplier,
    submit_address_id integer REFERENCES supply_orders.address,
    currency_id integer REFERENCES oem.waluta
);

CREATE SEQUENCE supply_orders.miscellaneous_order_line_id_seq;
CREATE TABLE supply_orders.miscellaneous_order_line (
    id integer PRIMARY KEY DEFAULT nextval('supply_orders.miscellaneous_order_line_id_seq'),
    quantity numeric,
    unit_price numeric,
    measure_unit_id integer REFERENCES oem.jednostka_miary,
    product_id integer REFERENCES supply_orders.product,
    miscellaneous_order_id integer REFERENCES supply_orders.miscellaneous_order
);

-- WireOrderLineMap draws the ids of wire order lines from wire_order_id_seq too.
CREATE SEQUENCE supply_orders.wire_order_id_seq;
CREATE TABLE supply_orders.wire_order (
    id integer PRIMARY KEY DEFAULT nextval('supply_orders.wire_order_id_seq'),
    order_number text,
    submit_date timestamp,
    expected_delivery_date timestamp,
    note text,
    employee_id integer REFERENCES oem.pracownik,
    supplier_id integer REFERENCES supply_orders.supplier,
    submit_address_id integer REFERENCES supply_orders.address,
    currency_id integer REFERENCES oem.waluta
);

CREATE TABLE supply_orders.wire_order_line (
    id integer PRIMARY KEY DEFAULT nextval('supply_orders.wire_order_id_seq'),
    diameter numeric,
    diameter_tolerance_minus numeric,
    diameter_tolerance_plus numeric,
    endurance_min numeric,
    endurance_max numeric,
    quantity numeric,
    unit_price numeric,
    measure_unit_id integer REFERENCES oem.jednostka_miary,
    material_grade_id integer REFERENCES oem.gatunek,
    packaging_id integer REFERENCES oem.pakowanie,
    wire_order_id integer REFERENCES supply_orders.wire_order
);

-- storage: goods received against wire supply orders

CREATE SCHEMA storage;

CREATE SEQUENCE storage.wire_order_supply_shipment_acceptance_id_seq;
CREATE TABLE storage.wire_order_supply_shipment_acceptance (
    id integer PRIMARY KEY DEFAULT nextval('storage.wire_order_supply_shipment_acceptance_id_seq'),
    note text,
    created_time timestamp,
    modified_time timestamp,
    employee_id integer REFERENCES oem.pracownik,
    courier_id integer REFERENCES oem.firma_kurierska,
    wire_order_id integer REFERENCES supply_orders.wire_order
);

-- end of other schemas
