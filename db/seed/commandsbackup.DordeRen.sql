-- Rows the router GUI (DordeRen) needs: the configuration variable that names each device.
INSERT INTO config_template (Config_Variable, default_value) VALUES ('HostName', 'Router');
