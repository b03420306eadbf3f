-- The wireless controller's shipped state: the four QoS profiles (the defaults update_qosproftable
-- restores) and the management interface that the Monitor summary names.
INSERT INTO tbl_qosprofile (qos_sno, qos_profname, qos_description, qos_prottype) VALUES (1, 'bronze', 'For Background', 'NA');
INSERT INTO tbl_qosprofile (qos_sno, qos_profname, qos_description, qos_prottype) VALUES (2, 'gold', 'For Video Applications', 'NA');
INSERT INTO tbl_qosprofile (qos_sno, qos_profname, qos_description, qos_prottype) VALUES (3, 'platinum', 'For Voice Applications', 'NA');
INSERT INTO tbl_qosprofile (qos_sno, qos_profname, qos_description, qos_prottype) VALUES (4, 'silver', 'For Best Effort', 'NA');
INSERT INTO tbl_controller_interfacedetails (int_name, vlan_identifier, ip_add, net_mask, gateway, primarydhcpserver, secdhcpserver) VALUES ('management', '0', '192.168.1.1', '255.255.255.0', '192.168.1.254', '192.168.1.254', '0.0.0.0');
