-- The bags that the tests search: P and R bags of HO1 (the hospital of Web.config), a holded bag of
-- HO1 and a bag of another hospital, neither of which the page lists.
DELETE FROM screening_bags;
INSERT INTO screening_bags VALUES
    ('B001', 'S001', 'L001', 'R1', 'Rack-A', 'AP', 450, 'C1', 'Packed Red Cells', 'T1', '2027-01-31', 'P', 'HO1'),
    ('B002', 'S002', 'L002', 'R2', 'Rack-B', 'OP', 350, 'C2', 'Fresh Frozen Plasma', 'T2', '2027-02-28', 'R', 'HO1'),
    ('B003', 'S003', 'L003', 'R1', 'Rack-A', 'AP', 350, 'C2', 'Fresh Frozen Plasma', 'T2', '2027-03-31', 'P', 'HO1'),
    ('B004', 'S004', 'L004', 'R1', 'Rack-A', 'BN', 450, 'C1', 'Packed Red Cells', 'T1', '2027-01-31', 'H', 'HO1'),
    ('B005', 'S005', 'L005', 'R1', 'Rack-A', 'AP', 450, 'C1', 'Packed Red Cells', 'T1', '2027-01-31', 'P', 'HO2');
