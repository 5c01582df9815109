-- A 2-run U14-only giant slalom of ladies with a category adder; no COEF_F, so its F factor is the
-- default of DefaultCoefficients.ini, and no COEF_PM.
CREATE TABLE TPARAMETERS (C_PARAM TEXT, C_VALUE TEXT);
INSERT INTO TPARAMETERS VALUES ('CODEX','GBR2201'), ('DATE','46010'), ('TITLE1','Junior Giant Slalom'),
 ('TITLE2','U14 Ladies'), ('HEAT_NUMBER','2'), ('SPEED_ACCURACY','1'), ('DISCIPLINE','2'),
 ('COMPETITORS_FORMAT_VERSION','2.09'), ('COEF_WOMEN_ADDER','1000'), ('HEADER_FIS_DT','Grant'),
 ('HEADER_FIS_CHIEFOFRACE','Moss'), ('HEADER_FIS_REF','Hill'), ('HEADER_FIS_COURSE_1','Red Run'),
 ('HEADER_FIS_COURSESETTER_1','Lamb'), ('HEADER_FIS_COURSESETTER_2','Webb'), ('HEADER_FIS_GATE_1','30'),
 ('HEADER_FIS_GATE_2','31'), ('IMPORT_LIST_NUMBER','5'), ('LOCATION','Hemel'), ('ORGANISATION','Junior Club');
CREATE TABLE TEDITINGPARAMETERS (C_PARAM TEXT, C_VALUE TEXT);
INSERT INTO TEDITINGPARAMETERS VALUES ('FONT_ZONE','Arial;11'), ('FONT_TITLE1','Arial;16'),
 ('FONT_TITLE2','Arial;13');
CREATE TABLE TCOMPETITORS (C_NUM INTEGER, C_CODE TEXT, C_LAST_NAME TEXT, C_FIRST_NAME TEXT,
 C_SEX INTEGER, C_YEAR INTEGER, C_CATEGORY TEXT, C_CLUB TEXT, C_I30 INTEGER);
INSERT INTO TCOMPETITORS VALUES
 (31,'F031','Abbot','Ann',2,2013,'U14','Alpha',5000), (32,'F032','Baker','Bea',2,2013,'U14','Bravo',6000),
 (33,'F033','Cole','Cat',2,2012,'U14','Alpha',NULL), (34,'F034','Dale','Dot',2,2013,'U14','Delta',NULL),
 (35,'F035','Eden','Ella',2,2012,'U14','Bravo',7000), (36,'F036','Ford','Flo',2,2013,'U14','Alpha',NULL),
 (37,'F037','Gray','Gail',2,2012,'U14','Delta',8000), (38,'F038','Hunt','Hana',2,2013,'U14','Alpha',NULL),
 (39,'F039','Ives','Isla',2,2012,'U14','Bravo',9000), (40,'F040','Judd','Jo',2,2013,'U14','Delta',3000),
 (41,'F041','Kerr','Kim',2,2012,'U14','Alpha',9500), (42,'','Lane','Liz',2,2013,'U14','Bravo',NULL),
 (43,'F043','Moon','Mia',2,2012,'U14','Delta',4000), (44,'F044','Nash','Nell',2,2013,'U14','Alpha',NULL);
