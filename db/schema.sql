-- The tables that BloodBankBLL reads, with the blood groups as reference data. Safe to run again.

CREATE TABLE IF NOT EXISTS blood_groups (
    bgc_code  varchar(10) PRIMARY KEY,
    bgc_alias varchar(10) NOT NULL UNIQUE
);

INSERT INTO blood_groups (bgc_code, bgc_alias) VALUES
    ('AP', 'A+'), ('AN', 'A-'), ('BP', 'B+'), ('BN', 'B-'),
    ('ABP', 'AB+'), ('ABN', 'AB-'), ('OP', 'O+'), ('ON', 'O-')
ON CONFLICT DO NOTHING;

-- The bags in the screening racks; screening_type is P (pending), R (rescreening) or H (holded).
CREATE TABLE IF NOT EXISTS screening_bags (
    bag_no             varchar(30) PRIMARY KEY,
    segment_no         varchar(30) NOT NULL,
    lot_no             varchar(30) NOT NULL,
    rack_id            varchar(30) NOT NULL,
    rack_name          varchar(30) NOT NULL,
    bgc_code           varchar(10) NOT NULL REFERENCES blood_groups,
    blood_volume       integer NOT NULL,
    component_code     varchar(10) NOT NULL,
    component_name     varchar(50) NOT NULL,
    componet_type_code varchar(10) NOT NULL,
    expiry_date        date NOT NULL,
    screening_type     char(1) NOT NULL,
    ho_code            varchar(10) NOT NULL
);
