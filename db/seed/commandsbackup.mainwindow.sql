-- The full-version lab tables, one row each (as the demo lab 1 rows), so that a lab backup holds all 13 tables.
INSERT INTO Lab_Exercises VALUES (1, 'Console Lab 1 Enable Mode', 'console', 'Enter privileged mode on R1', 0, 0, 0, 'NA', 0);
INSERT INTO Lab_Answers VALUES (1, 'R1', 0);
INSERT INTO LabConsole_Answers (labind, command, devname, prompt, response, userans) VALUES (1, 'enable', 'R1', '>', '', 0);
INSERT INTO Lab_GUIExercises VALUES (1, 'GUI Lab 1 Save Configuration', 'ccp', 'Save the running configuration of R1', 0, 0, 0, 'NA', 0);
INSERT INTO Lab_GUIAnswers VALUES (1, 'R1', 0);
INSERT INTO LabGUI_CorAnswers VALUES (1, 'R1', 'cmd', 'copy running-config startup-config', 0, 'copy', '');
