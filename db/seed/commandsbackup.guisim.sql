-- Rows the router GUI (frmciscocp and its dialogs) needs beyond the console's.
-- The switch port settings its running-config reads for ports 1 to 12 (modciscocp fetch_switchportdet), and the
-- user account the User Accounts list reads (frmadditionaltask fetch_username, fetch_secret_password).
INSERT INTO config_template (Config_Variable,default_value) VALUES
('FastEthernet0/1_security','disable'),('FastEthernet0/1_sec_max','1'),('FastEthernet0/1_sec_violat_mode','shutdown'),('FastEthernet0/1_speed','auto'),('FastEthernet0/1_dtype','auto'),
('FastEthernet0/2_security','disable'),('FastEthernet0/2_sec_max','1'),('FastEthernet0/2_sec_violat_mode','shutdown'),('FastEthernet0/2_speed','auto'),('FastEthernet0/2_dtype','auto'),
('FastEthernet0/3_security','disable'),('FastEthernet0/3_sec_max','1'),('FastEthernet0/3_sec_violat_mode','shutdown'),('FastEthernet0/3_speed','auto'),('FastEthernet0/3_dtype','auto'),
('FastEthernet0/4_security','disable'),('FastEthernet0/4_sec_max','1'),('FastEthernet0/4_sec_violat_mode','shutdown'),('FastEthernet0/4_speed','auto'),('FastEthernet0/4_dtype','auto'),
('FastEthernet0/5_security','disable'),('FastEthernet0/5_sec_max','1'),('FastEthernet0/5_sec_violat_mode','shutdown'),('FastEthernet0/5_speed','auto'),('FastEthernet0/5_dtype','auto'),
('FastEthernet0/6_security','disable'),('FastEthernet0/6_sec_max','1'),('FastEthernet0/6_sec_violat_mode','shutdown'),('FastEthernet0/6_speed','auto'),('FastEthernet0/6_dtype','auto'),
('FastEthernet0/7_security','disable'),('FastEthernet0/7_sec_max','1'),('FastEthernet0/7_sec_violat_mode','shutdown'),('FastEthernet0/7_speed','auto'),('FastEthernet0/7_dtype','auto'),
('FastEthernet0/8_security','disable'),('FastEthernet0/8_sec_max','1'),('FastEthernet0/8_sec_violat_mode','shutdown'),('FastEthernet0/8_speed','auto'),('FastEthernet0/8_dtype','auto'),
('FastEthernet0/9_security','disable'),('FastEthernet0/9_sec_max','1'),('FastEthernet0/9_sec_violat_mode','shutdown'),('FastEthernet0/9_speed','auto'),('FastEthernet0/9_dtype','auto'),
('FastEthernet0/10_security','disable'),('FastEthernet0/10_sec_max','1'),('FastEthernet0/10_sec_violat_mode','shutdown'),('FastEthernet0/10_speed','auto'),('FastEthernet0/10_dtype','auto'),
('FastEthernet0/11_security','disable'),('FastEthernet0/11_sec_max','1'),('FastEthernet0/11_sec_violat_mode','shutdown'),('FastEthernet0/11_speed','auto'),('FastEthernet0/11_dtype','auto'),
('FastEthernet0/12_security','disable'),('FastEthernet0/12_sec_max','1'),('FastEthernet0/12_sec_violat_mode','shutdown'),('FastEthernet0/12_speed','auto'),('FastEthernet0/12_dtype','auto'),
('user_name','nill'),('user_pass','nill');
-- Commands the dialogs send that the console tree lacks, in its layout (tblsublabcmds: index, class, prompt,
-- word, next prompt, executable, has arguments, ., ., argument count, arguments 1-3, needs more words, response,
-- help, ., .; tblsublabcmdsN: index, word, executable, argument count, arguments 1-3, has a next word, response,
-- help, parent index, .). Indexes from 901 on, parents of the console tree by its index:
-- 901 VLAN Database: "vlan <n> name <name>" in vlan database mode on a switch;
-- 902/903 Basic NAT: "ip nat inside|outside source static <a> <b>" under the router's "ip" (console row 16);
-- 903/904 IOS show commands: "show startup-config" under "show" (console rows 9, 35);
-- 904 Default Routing: "ip route 0.0.0.0 0.0.0.0 <hop>" under "route" (console row 13), which sets default_gateway;
-- 905 Ping and Traceroute: "traceroute <address>".
INSERT INTO tblsublabcmds VALUES
(901,2,'(vlan)#','vlan','(vlan)#',-1,0,NULL,NULL,0,NULL,NULL,NULL,-1,'nill','Add, delete, or modify values associated with a single VLAN',NULL,NULL),
(905,1,'#','traceroute','#',-1,0,NULL,NULL,0,NULL,NULL,NULL,-1,'nill','Trace route to destination',NULL,NULL);
INSERT INTO tblsublabcmds1 VALUES
(901,'<VLAN_NUM>',0,0,NULL,NULL,NULL,-1,NULL,'ISL VLAN IDs 1-1005',901,NULL),
(902,'nat',0,0,NULL,NULL,NULL,-1,NULL,'NAT configuration commands',16,NULL),
(903,'startup-config',0,0,NULL,NULL,NULL,0,NULL,'Contents of startup configuration',9,NULL),
(904,'startup-config',0,0,NULL,NULL,NULL,0,NULL,'Contents of startup configuration',35,NULL),
(905,'<A.B.C.D>',0,0,NULL,NULL,NULL,0,NULL,'Trace route to destination address or hostname',905,NULL);
INSERT INTO tblsublabcmds2 VALUES
(901,'name',0,0,NULL,NULL,NULL,-1,NULL,'Ascii name of the VLAN',901,NULL),
(902,'inside',0,0,NULL,NULL,NULL,-1,NULL,'Inside address translation',902,NULL),
(903,'outside',0,0,NULL,NULL,NULL,-1,NULL,'Outside address translation',902,NULL),
(904,'0.0.0.0',0,0,NULL,NULL,NULL,-1,NULL,'Default route prefix',13,NULL);
INSERT INTO tblsublabcmds3 VALUES
(901,'<WORD>',0,0,NULL,NULL,NULL,0,NULL,'The ascii name for the VLAN',901,NULL),
(902,'source',0,0,NULL,NULL,NULL,-1,NULL,'Source address translation',902,NULL),
(903,'source',0,0,NULL,NULL,NULL,-1,NULL,'Source address translation',903,NULL),
(904,'0.0.0.0',0,0,NULL,NULL,NULL,-1,NULL,'Default route mask',904,NULL);
INSERT INTO tblsublabcmds4 VALUES
(902,'static',0,0,NULL,NULL,NULL,-1,NULL,'Specify static local->global mapping',902,NULL),
(903,'static',0,0,NULL,NULL,NULL,-1,NULL,'Specify static local->global mapping',903,NULL),
(904,'<A.B.C.D>',-1,1,'default_gateway',NULL,NULL,0,NULL,'Forwarding router''s address',904,NULL);
INSERT INTO tblsublabcmds5 VALUES
(902,'<A.B.C.D>',0,0,NULL,NULL,NULL,-1,NULL,'Inside local IP address',902,NULL),
(903,'<A.B.C.D>',0,0,NULL,NULL,NULL,-1,NULL,'Outside global IP address',903,NULL);
INSERT INTO tblsublabcmds6 VALUES
(902,'<A.B.C.D>',0,0,NULL,NULL,NULL,0,NULL,'Inside global IP address',902,NULL),
(903,'<A.B.C.D>',0,0,NULL,NULL,NULL,0,NULL,'Outside local IP address',903,NULL);
-- 906 User Accounts: "username <name> privilege <level> secret <password>", which sets user_name and user_pass;
-- 907 ACL Editor: "access-list <n> permit|deny <address> <wildcard>";
-- 908 IPv6 dialogs: "ipv6 unicast-routing".
INSERT INTO tblsublabcmds VALUES
(906,1,'(config)#','username','(config)#',-1,0,NULL,NULL,0,NULL,NULL,NULL,-1,'nill','Establish User Name Authentication',NULL,NULL),
(907,1,'(config)#','access-list','(config)#',-1,0,NULL,NULL,0,NULL,NULL,NULL,-1,'nill','Add an access list entry',NULL,NULL),
(908,1,'(config)#','ipv6','(config)#',-1,0,NULL,NULL,0,NULL,NULL,NULL,-1,'nill','Global IPv6 configuration commands',NULL,NULL);
INSERT INTO tblsublabcmds1 VALUES
(906,'<WORD>',0,0,NULL,NULL,NULL,-1,NULL,'User name',906,NULL),
(907,'<ANUM>',0,0,NULL,NULL,NULL,-1,NULL,'IP standard access list',907,NULL),
(908,'unicast-routing',-1,0,NULL,NULL,NULL,0,NULL,'Enable unicast routing',908,NULL);
INSERT INTO tblsublabcmds2 VALUES
(906,'privilege',0,0,NULL,NULL,NULL,-1,NULL,'Set user privilege level',906,NULL),
(907,'<PERMIT/DENY>',0,0,NULL,NULL,NULL,-1,NULL,'Permit or deny packets',907,NULL);
INSERT INTO tblsublabcmds3 VALUES
(906,'<LEVEL>',0,0,NULL,NULL,NULL,-1,NULL,'User privilege level',906,NULL),
(907,'<A.B.C.D>',0,0,NULL,NULL,NULL,-1,NULL,'Address to match',907,NULL);
INSERT INTO tblsublabcmds4 VALUES
(906,'secret',0,0,NULL,NULL,NULL,-1,NULL,'Specify the secret for the user',906,NULL),
(907,'<A.B.C.D>',0,0,NULL,NULL,NULL,0,NULL,'Wildcard bits',907,NULL);
INSERT INTO tblsublabcmds5 VALUES
(906,'<WORD>',-1,2,'user_name','user_pass',NULL,0,NULL,'The UNENCRYPTED (cleartext) user secret',906,NULL);
INSERT INTO tblevalsyntax (syntax_index,placeholder) VALUES (901,'<LEVEL>'),(902,'<ANUM>'),(903,'<PERMIT/DENY>');
-- 909 VTP: "vtp server|client|transparent", "vtp domain <name>" in vlan database mode on a switch.
INSERT INTO tblsublabcmds VALUES
(909,2,'(vlan)#','vtp','(vlan)#',-1,0,NULL,NULL,0,NULL,NULL,NULL,-1,'nill','Configure VLAN database parameters',NULL,NULL);
INSERT INTO tblsublabcmds1 VALUES
(909,'server',0,0,NULL,NULL,NULL,0,NULL,'Set the device to server mode',909,NULL),
(910,'client',0,0,NULL,NULL,NULL,0,NULL,'Set the device to client mode',909,NULL),
(911,'transparent',0,0,NULL,NULL,NULL,0,NULL,'Set the device to transparent mode',909,NULL),
(912,'domain',0,0,NULL,NULL,NULL,-1,NULL,'Set the name of the VTP administrative domain',909,NULL);
INSERT INTO tblsublabcmds2 VALUES
(912,'<WORD>',-1,1,'vtp_domain',NULL,NULL,0,NULL,'The ascii name for the VTP administrative domain',912,NULL);
-- 913 MPLS (Router Options edit): "ip cef" under the router's "ip" (console row 16);
-- 914 MPLS: "mpls label protocol ldp";
-- 915 STP: "spanning-tree vlan <n> root" on a switch;
-- 916 Switch Fundamentals: "ip default-gateway <a>" on a switch, which sets default_gateway.
INSERT INTO tblsublabcmds VALUES
(914,1,'(config)#','mpls','(config)#',-1,0,NULL,NULL,0,NULL,NULL,NULL,-1,'nill','Configure MPLS parameters',NULL,NULL),
(915,2,'(config)#','spanning-tree','(config)#',-1,0,NULL,NULL,0,NULL,NULL,NULL,-1,'nill','Spanning Tree Subsystem',NULL,NULL),
(916,2,'(config)#','ip','(config)#',-1,0,NULL,NULL,0,NULL,NULL,NULL,-1,'nill','Global IP configuration subcommands',NULL,NULL);
INSERT INTO tblsublabcmds1 VALUES
(913,'cef',-1,0,NULL,NULL,NULL,0,NULL,'Cisco Express Forwarding',16,NULL),
(914,'label',0,0,NULL,NULL,NULL,-1,NULL,'Label properties',914,NULL),
(915,'vlan',0,0,NULL,NULL,NULL,-1,NULL,'VLAN Switch Spanning Tree',915,NULL),
(916,'default-gateway',0,0,NULL,NULL,NULL,-1,NULL,'Specify default gateway (if not routing IP)',916,NULL);
INSERT INTO tblsublabcmds2 VALUES
(914,'protocol',0,0,NULL,NULL,NULL,-1,NULL,'Set platform default label distribution protocol',914,NULL),
(915,'<VLAN_NUM>',0,0,NULL,NULL,NULL,-1,NULL,'Spanning tree VLAN id',915,NULL),
(916,'<A.B.C.D>',-1,1,'default_gateway',NULL,NULL,0,NULL,'IP address of default gateway',916,NULL);
INSERT INTO tblsublabcmds3 VALUES
(914,'ldp',0,0,NULL,NULL,NULL,0,NULL,'Use LDP (default)',914,NULL),
(915,'root',0,0,NULL,NULL,NULL,0,NULL,'Configure switch as root',915,NULL);
-- 917 IPv6 Static Routing: "ipv6 route <prefix>/<length> <next hop>" under "ipv6" (908).
INSERT INTO tblsublabcmds1 VALUES
(917,'route',0,0,NULL,NULL,NULL,-1,NULL,'Configure static routes',908,NULL);
INSERT INTO tblsublabcmds2 VALUES
(917,'<ipv6-prefix/prefixlength>',0,0,NULL,NULL,NULL,-1,NULL,'IPv6 prefix',917,NULL);
INSERT INTO tblsublabcmds3 VALUES
(917,'<ipv6-address>',0,0,NULL,NULL,NULL,0,NULL,'IPv6 address of next-hop',917,NULL);
INSERT INTO tblevalsyntax (syntax_index,placeholder) VALUES (904,'<ipv6-prefix/prefixlength>'),(905,'<ipv6-address>');
