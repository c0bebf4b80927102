-- The training database: schema and seed. MakeCourseData runs this script into db\GARLENIATraining.mdb
-- (an SQLite file read through the Jet stand-in in stubs/JetOleDb) and adds NODE_TREE_NODES from CourseTree.txt.
CREATE TABLE PROF_PROFILES (ID INTEGER PRIMARY KEY AUTOINCREMENT, PROF_NAME TEXT);
CREATE TABLE CAND_CANDIDATES (ID INTEGER PRIMARY KEY AUTOINCREMENT, CAND_FIRST_NAME TEXT, CAND_LAST_NAME TEXT,
    CAND_DOB DATETIME, CAND_EMPLOYEE_ID TEXT, PROF_ID INTEGER);
CREATE TABLE SESS_SESSIONS (ID INTEGER PRIMARY KEY AUTOINCREMENT, SESS_NUMBER INTEGER, SESS_START_DATE DATETIME,
    SESS_END_DATE DATETIME, CAND_ID INTEGER);
CREATE TABLE NODE_TREE_NODES (ID INTEGER PRIMARY KEY, NODE_KEY TEXT);
CREATE TABLE MAPP_MAP_PROFILE_TO_NODES (ID INTEGER PRIMARY KEY AUTOINCREMENT, PROF_ID INTEGER, NODE_ID INTEGER,
    MAPP_IS_MANDATORY BIT);
CREATE TABLE MAPS_MAP_SESSION_TO_NODES (ID INTEGER PRIMARY KEY AUTOINCREMENT, SESS_ID INTEGER, NODE_ID INTEGER,
    MAPS_IS_MANDATORY BIT, MAPS_IS_DONE BIT);
CREATE TABLE TEST_TESTS (ID INTEGER PRIMARY KEY AUTOINCREMENT, NODE_ID INTEGER, TEST_IS_MULTIPLE BIT);
CREATE TABLE RSLT_RESULTS (ID INTEGER PRIMARY KEY AUTOINCREMENT, SESS_ID INTEGER, TEST_ID INTEGER, RSLT_RESULT DOUBLE);
CREATE TABLE QA_OPERATIONS (ID INTEGER PRIMARY KEY, Question1 TEXT, Answer1 TEXT, QuestPic1 TEXT, Reference TEXT);
CREATE TABLE QA_EQUIPMENT (ID INTEGER PRIMARY KEY, Question1 TEXT, Answer1 TEXT, QuestPic1 TEXT, Reference TEXT);

INSERT INTO PROF_PROFILES (ID, PROF_NAME) VALUES (1, 'INDUCTION');
INSERT INTO PROF_PROFILES (ID, PROF_NAME) VALUES (2, 'FULL COURSE');

-- INDUCTION: the introduction, the voyage cycle and the operations questions; node IDs as in CourseTree.txt.
-- A node is mandatory in a profile when it holds a mandatory module of that profile, so that its parent
-- waits for it; the root (0) completes once all of the profile's required material is done.
INSERT INTO MAPP_MAP_PROFILE_TO_NODES (PROF_ID, NODE_ID, MAPP_IS_MANDATORY) VALUES
    (1, 0, 1), (1, 1, 1), (1, 11, 1), (1, 12, 0), (1, 3, 1), (1, 30, 1), (1, 31, 1), (1, 32, 1), (1, 33, 0),
    (1, 34, 0), (1, 35, 0), (1, 36, 0), (1, 37, 0), (1, 38, 0), (1, 39, 0), (1, 6, 1), (1, 61, 1), (1, 62, 0);
-- FULL COURSE: every node, every module mandatory but the Design Test, which this package never marks done.
INSERT INTO MAPP_MAP_PROFILE_TO_NODES (PROF_ID, NODE_ID, MAPP_IS_MANDATORY) VALUES
    (2, 0, 1), (2, 1, 1), (2, 11, 1), (2, 12, 1), (2, 2, 1), (2, 21, 1), (2, 22, 0), (2, 3, 1), (2, 30, 1),
    (2, 31, 1), (2, 32, 1), (2, 33, 1), (2, 34, 1), (2, 35, 1), (2, 36, 1), (2, 37, 1), (2, 38, 1), (2, 39, 1),
    (2, 4, 1), (2, 41, 1), (2, 5, 1), (2, 51, 1), (2, 6, 1), (2, 61, 1), (2, 62, 1);

INSERT INTO TEST_TESTS (NODE_ID, TEST_IS_MULTIPLE) VALUES (22, 1);

INSERT INTO QA_OPERATIONS (ID, Question1, Answer1, QuestPic1, Reference) VALUES
    (1, 'Why are the cargo tanks inerted before gassing up?', 'To keep the oxygen content below the level at which the cargo vapour can burn.', NULL, 'Operations: Inerting'),
    (2, 'Which gauge shows the tank pressure during cool down?', 'The tank pressure gauge on the cargo control console, shown in the picture.', 'gauge.png', 'Operations: Cooling Down'),
    (3, 'Name the main parts of the cargo system shown.', 'Tanks, cargo pumps, vapour header and liquid header.', 'system.png', 'Equipment: Cargo System'),
    (4, 'What is done before the vessel goes to dry dock?', 'The tanks are warmed up, inerted and gas freed.', NULL, 'Operations: Gas Freeing');
