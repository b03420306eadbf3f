-- One lab of each kind (lists and lab files in 001_CCNADSim/labs). Console demo lab 1: "enable" on R1.
INSERT INTO Lab_DemoExercises VALUES (1, 'Console Lab 1 Enable Mode', 'console', 'Enter privileged mode on R1', 0, 0, 0, 'NA', 0);
INSERT INTO Lab_DemoAnswers VALUES (1, 'R1', 0);
INSERT INTO LabDemoConsole_Answers (labind, command, devname, prompt, response, userans) VALUES (1, 'enable', 'R1', '>', '', 0);
-- GUI demo labs: 1 router GUI (ccp), 2 wireless controller (wlc), 3 JSON.
INSERT INTO Lab_DemoGUIExercises VALUES (1, 'GUI Lab 1 Save Configuration', 'ccp', 'Save the running configuration of R1', 0, 0, 0, 'NA', 0);
INSERT INTO Lab_DemoGUIExercises VALUES (2, 'Wireless Lab 1 Guest WLAN', 'wlc', 'Enable WLAN lab1 with WPA2 PSK', 0, 0, 0, 'NA', 0);
INSERT INTO Lab_DemoGUIExercises VALUES (3, 'JSON Lab 1 Hostname', 'json', 'Write a JSON object with a hostname', 0, 0, 0, 'NA', 0);
INSERT INTO Lab_DemoGUIAnswers VALUES (1, 'R1', 0);
INSERT INTO Lab_DemoGUIAnswers VALUES (2, 'wlccontroller', 0);
INSERT INTO Lab_DemoGUIAnswers VALUES (3, 'JSONSimulator', 0);
INSERT INTO LabDemoGUI_CorAnswers VALUES (1, 'R1', 'cmd', 'copy running-config startup-config', 0, 'copy', '');
INSERT INTO LabDemoGUI_CorAnswers VALUES (2, 'wlccontroller', 'wlanpsk', 'True#True#PSK#ASCII#labkey123', 0, 'wlan', '');
INSERT INTO LabDemoGUI_CorAnswers VALUES (3, 'JSONSimulator', 'json', 'hostname', 0, 'json', '');
INSERT INTO tbl_wirelesscontroller_corans VALUES (1, 2, 'tbl_wlans', 'wlanpsk', 'True#True#PSK#ASCII#labkey123', 0, '');
