-- The wireless controller's shipped QoS profiles: the defaults update_qosproftable restores.
INSERT INTO tbl_qosprofile (qos_sno, qos_profname, qos_description, qos_prottype) VALUES (1, 'bronze', 'For Background', 'NA');
INSERT INTO tbl_qosprofile (qos_sno, qos_profname, qos_description, qos_prottype) VALUES (2, 'gold', 'For Video Applications', 'NA');
INSERT INTO tbl_qosprofile (qos_sno, qos_profname, qos_description, qos_prottype) VALUES (3, 'platinum', 'For Voice Applications', 'NA');
INSERT INTO tbl_qosprofile (qos_sno, qos_profname, qos_description, qos_prottype) VALUES (4, 'silver', 'For Best Effort', 'NA');
