-- Rows for the KnowledgeCentreDatabaseAPI tests, loaded after src/KnowledgeCentreDatabase.sql.
INSERT INTO IT_LC3_ORGANISATION VALUES (10, 'Acme'), (11, 'Beta');
INSERT INTO IT_LC3_USER VALUES (1, 'Ann', 'Smith', 'Ann.Smith@Example.com', 'pw1', 'asmith', 'E100', 'admin', 1, 10, 1);
INSERT INTO IT_LC3_USER VALUES (2, 'Bob', 'Jones', 'bob@example.com', 'pw2', 'bjones', 'E200', 'learner', 0, 10, 0);
INSERT INTO IT_LC3_USER VALUES (3, 'Cat', 'Brown', 'cat@example.com', 'pw3', 'cbrown', 'E300', 'learner', 1, 11, NULL);
INSERT INTO IT_LC3_USER VALUES (4, NULL, NULL, NULL, NULL, NULL, NULL, NULL, NULL, NULL, NULL);
INSERT INTO IT_LC3_USER (user_id, email) VALUES (5, 'dan1lee@example.com'), (6, 'dan_lee@example.com');
INSERT INTO IT_LC3_USER_TYPE VALUES ('admin'), ('learner');
INSERT INTO IT_LC3_GROUP_CATEGORY VALUES (30, 'Safety');
INSERT INTO IT_LC3_GROUP VALUES (20, 'Fire Wardens', 30);
INSERT INTO IT_LC3_GROUP_USER_JOIN VALUES (20, 1), (20, 2), (20, 3);
INSERT INTO IT_LC3_COURSE VALUES (100, 'Fire Safety', 'About fire', 'live'), (101, 'First Aid', 'About aid', 'draft');
INSERT INTO IT_LC3_COURSE_USER_JOIN (course_user_join_id, course_id, user_id, course_progress_status_code, date_assigned, date_started, date_lastvisited, date_completed, passed_flag) VALUES
    (500, 100, 1, 'complete', '2024-01-02 03:04:05', '2024-01-03 09:00:00', '2024-01-04 10:00:00', '2024-01-05 11:00:00', 1),
    (501, 100, 2, 'ARCHIVED', '2024-01-02 00:00:00', NULL, NULL, NULL, NULL),
    (502, 101, 1, 'progress', '2024-02-01 00:00:00', NULL, NULL, NULL, 0),
    (503, 100, 3, 'COMPLETE', '2024-02-01 00:00:00', NULL, NULL, NULL, 1),
    (504, 101, 3, 'PROGRESS', '2024-02-01 00:00:00', NULL, NULL, NULL, 0);
INSERT INTO IT_LC3_MODULE VALUES (200, 'Fire Test', 'Test of fire', 'test'), (201, 'Fire Intro', 'Intro to fire', 'learn'), (202, 'Fire Quiz', NULL, 'TEST');
INSERT INTO IT_LC3_MODULE_SEMINAR_MFO VALUES (201, '[Module]');
INSERT INTO IT_LC3_COURSE_MODULE_JOIN VALUES (100, 200, 'Final Test'), (100, 202, 'Quiz');
INSERT INTO IT_LC3_RESOURCE VALUES (300);
INSERT INTO IT_LC3_COURSE_RESOURCE_JOIN VALUES (100, 300);
INSERT INTO IT_LC3_COURSE_USER_RESULT VALUES
    (600, 500, 'module', 200, NULL, 80, 1, '2024-01-05 11:00:00', 1, 'usage data'),
    (601, 501, 'MODULE', 200, NULL, 90, 1, '2024-01-06 11:00:00', 1, NULL),
    (602, 503, 'MODULE', 200, NULL, 90, 1, '2024-02-06 11:00:00', 1, NULL),
    (603, 503, 'MODULE', 200, NULL, 40, 1, '2024-02-05 11:00:00', 0, NULL),
    (604, 504, 'MODULE', 200, NULL, 100, 1, '2024-02-07 11:00:00', 1, NULL),
    (605, 500, 'RESOURCE', NULL, 300, NULL, 1, '2024-01-05 11:00:00', NULL, NULL),
    (606, 500, 'MODULE', 202, NULL, 70, 1, '2024-01-05 11:00:00', 1, NULL),
    (607, 503, 'MODULE', 202, NULL, 81, 1, '2024-02-05 11:00:00', 1, NULL);
INSERT INTO IT_LC3_COURSE_USER_CERTIFICATE_COPY VALUES (700);
