-- Lines and Tubes Care: seed data. One demo doctor, nurse, signed-in user and in-patient, and the
-- activities and form headings of each kind. Headings are spelled as the page's Create/Load
-- methods compare them.

INSERT INTO doctor (do_code, doc_name) VALUES ('D001', 'Dr. Demo Doctor');
INSERT INTO app_user (usc_code, usc_name) VALUES ('U001', 'Demo User'), ('N001', 'Demo Nurse');
INSERT INTO inpatient (ip_no, pt_no, do_code, bd_code) VALUES ('IP0001', 'P0001', 'D001', 'BED-101');

INSERT INTO ltc_activity (lta_node, lta_code, lta_desc, lta_order) VALUES ('PL', 'I', 'Insertion', 1);
INSERT INTO ltc_activity (lta_node, lta_code, lta_desc, lta_order)
SELECT n, 'A', 'Assisted for Insertion', 1 FROM unnest(ARRAY['CVL', 'AL', 'NOT', 'UC', 'DT', 'ETC']) n;
INSERT INTO ltc_activity (lta_node, lta_code, lta_desc, lta_order)
SELECT n, a.code, a.descr, a.ord FROM unnest(ARRAY['PL', 'CVL', 'AL', 'NOT', 'UC', 'DT', 'ETC']) n,
    (VALUES ('M', 'Monitoring', 2), ('D', 'Discontinue', 3), ('R', 'Removal', 4)) a(code, descr, ord);

INSERT INTO ltc_headline (ltc_formdesc, ltc_activitydesc, ltc_order, ltc_subdesc)
SELECT f, a, o, s FROM (VALUES
    ('Peripheral Line', 'Insertion', ARRAY['Activity date and time', 'Activity done by', 'Site', 'Laterality', 'Gauge', 'Others']),
    ('Peripheral Line', 'Monitoring', ARRAY['Activity date and time', 'Activity done by', 'Site assessment for Phlebitis', 'VIP Score', 'Site/Canula Care', 'Others']),
    ('Peripheral Line', 'Discontinue', ARRAY['Activity date and time', 'Activity done by', 'Site assessment for Phlebitis', 'VIP Score', 'Others']),
    ('Peripheral Line', 'Removal', ARRAY['Activity date and time', 'Activity done by', 'Site/Canula Care', 'Others']),
    ('Central Venous Lines', 'Assisted for Insertion', ARRAY['Activity date and time', 'Activity done by', 'Bundle compliance', 'Type of Line', 'Catheter size', 'Laterally', 'Site', 'Indication for insertion', 'Others']),
    ('Central Venous Lines', 'Monitoring', ARRAY['Activity date and time', 'Activity done by', 'Site assessment', 'Site/Canula Care', 'Others']),
    ('Central Venous Lines', 'Discontinue', ARRAY['Activity date and time', 'Activity done by', 'Site assessment', 'Others']),
    ('Central Venous Lines', 'Removal', ARRAY['Activity date and time', 'Activity done by', 'Site/Canula Care', 'Others']),
    ('Arterial Line', 'Assisted for Insertion', ARRAY['Activity date and time', 'Type of Line', 'Laterality', 'Site', 'Indication for insertion', 'Activity done by', 'Others']),
    ('Arterial Line', 'Monitoring', ARRAY['Activity date and time', 'Activity done by', 'Site Assessment', 'Site/Line Care', 'Others']),
    ('Arterial Line', 'Discontinue', ARRAY['Activity date and time', 'Activity done by', 'Site Assessment', 'Others']),
    ('Arterial Line', 'Removal', ARRAY['Activity date and time', 'Activity done by', 'Site/Line Care', 'Others']),
    ('Naso/Orogastric Tube', 'Assisted for Insertion', ARRAY['Activity date and time', 'Size', 'Inserted Through', 'Confirmation', 'Activity done by', 'Others']),
    ('Naso/Orogastric Tube', 'Monitoring', ARRAY['Activity date and time', 'Tube Placement', 'Care', 'Activity done by', 'Others']),
    ('Naso/Orogastric Tube', 'Discontinue', ARRAY['Activity date and time', 'Tube Placement', 'Activity done by', 'Others']),
    ('Naso/Orogastric Tube', 'Removal', ARRAY['Activity date and time', 'Care', 'Activity done by', 'Others']),
    ('Urinary cathetral', 'Assisted for Insertion', ARRAY['Activity date and time', 'Size', 'Type of catheter', 'Lumen', 'Activity done by', 'Others']),
    ('Urinary cathetral', 'Monitoring', ARRAY['Activity date and time', 'Care', 'Activity done by', 'Others']),
    ('Urinary cathetral', 'Discontinue', ARRAY['Activity date and time', 'Reason for Removal', 'Activity done by', 'Others']),
    ('Urinary cathetral', 'Removal', ARRAY['Activity date and time', 'Reason for Removal', 'Care', 'Activity done by', 'Others']),
    ('Drains/ Tubes', 'Assisted for Insertion', ARRAY['Activity date and time', 'Type of Tube/Drain', 'Activity done by', 'Other']),
    ('Drains/ Tubes', 'Monitoring', ARRAY['Activity date and time', 'Activity done by', 'Tube/Drain Assessment', 'Colour of the Drain', 'Gauge', 'Care', 'Other']),
    ('Drains/ Tubes', 'Discontinue', ARRAY['Activity date and time', 'Activity done by', 'Tube/Drain Assessment', 'Other']),
    ('Drains/ Tubes', 'Removal', ARRAY['Activity date and time', 'Activity done by', 'Care', 'Other']),
    ('Endotracheal Tube Care', 'Assisted for Insertion', ARRAY['Activity date and time', 'Readiness prior Insertion', 'Activity done by', 'Indication for insertion', 'Site of insertion', 'Size', 'Lip Level', 'Placement confirmed by', 'Details']),
    ('Endotracheal Tube Care', 'Monitoring', ARRAY['Activity date and time', 'Activity done by', 'Care', 'VAP Bundle Compliance', 'Details']),
    ('Endotracheal Tube Care', 'Discontinue', ARRAY['Activity date and time', 'Activity done by', 'Details']),
    ('Endotracheal Tube Care', 'Removal', ARRAY['Activity date and time', 'Activity done by', 'Reason for Removal', 'Care', 'Details'])
) v(f, a, arr), unnest(arr) WITH ORDINALITY u(s, o);
