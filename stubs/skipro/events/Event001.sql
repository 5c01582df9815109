-- A 1-run slalom of both sexes, with its own F factor (COEF_F) and points max (COEF_PM).
CREATE TABLE TPARAMETERS (C_PARAM TEXT, C_VALUE TEXT);
INSERT INTO TPARAMETERS VALUES ('CODEX','GBR1234'), ('DATE','46000'), ('TITLE1','Snowdome Slalom'),
 ('TITLE2','Citizens Race'), ('HEAT_NUMBER','1'), ('SPEED_ACCURACY','1'), ('COEF_F','730'),
 ('COEF_PM','160'), ('DISCIPLINE','3'), ('COMPETITORS_FORMAT_VERSION','2.13'),
 ('HEADER_FIS_DT','Grant'), ('HEADER_FIS_DT_FIRSTNAME','Alan'), ('HEADER_FIS_CHIEFOFRACE','Moss'),
 ('HEADER_FIS_REF','Hill'), ('HEADER_FIS_COURSE_1','Main Slope'), ('HEADER_FIS_START_1','310'),
 ('HEADER_FIS_FINISH_1','180'), ('HEADER_FIS_HOMOLOGATION_1','12345/01/24'),
 ('HEADER_FIS_COURSESETTER_1','Lamb'), ('HEADER_FIS_GATE_1','42'), ('HEADER_FIS_STARTTIME_1','10:00'),
 ('IMPORT_LIST_NUMBER','5'), ('LOCATION','Tamworth'), ('ORGANISATION','Snowsport Club');
CREATE TABLE TEDITINGPARAMETERS (C_PARAM TEXT, C_VALUE TEXT);
INSERT INTO TEDITINGPARAMETERS VALUES ('FONT_ZONE','Arial;11'), ('FONT_TITLE1','Arial;16'),
 ('FONT_TITLE2','Arial;13');
CREATE TABLE TCOMPETITORS (C_NUM INTEGER, C_CODE TEXT, C_LAST_NAME TEXT, C_FIRST_NAME TEXT,
 C_SEX INTEGER, C_YEAR INTEGER, C_CATEGORY TEXT, C_CLUB TEXT, C_I32 INTEGER);
INSERT INTO TCOMPETITORS VALUES
 (1,'F001','Adams','Amy',2,2001,'SEN','Alpha',2500), (2,'F002','Brown','Beth',2,2002,'SEN','Alpha',1800),
 (3,'F003','Clark','Cara',2,2003,'SEN','Bravo',3200), (4,'F004','Dunn','Dana',2,2001,'SEN','Bravo',4100),
 (5,'F005','Ellis','Eve',2,2004,'SEN','Alpha',1500), (6,'F006','Frost','Fay',2,2002,'SEN','Delta',5500),
 (7,'','Green','Gina',2,2005,'SEN','Delta',NULL), (8,'F008','Hart','Hope',2,2003,'SEN','Alpha',NULL),
 (9,'F009','Irwin','Iris',2,2000,'SEN','Bravo',20000), (10,'F010','Jones','Jane',2,2001,'SEN','Delta',2900),
 (11,'F011','King','Kate',2,2002,'SEN','Alpha',6000), (12,'F012','Lowe','Lucy',2,2004,'SEN','Bravo',7000),
 (21,'M021','Mason','Mark',1,2001,'SEN','Alpha',3000), (22,'M022','Noble','Nick',1,2002,'SEN','Bravo',NULL),
 (23,'M023','Owen','Olly',1,2003,'SEN','Delta',NULL), (24,'M024','Price','Paul',1,2001,'SEN','Alpha',NULL),
 (25,'M025','Quinn','Pete',1,2000,'SEN','Bravo',NULL), (26,'','Reed','Rob',1,2005,'SEN','Delta',NULL);
