-- The tables and columns that KnowledgeCentreDatabaseAPI reads and writes, for SQLite
-- (e.g. sqlite3 knowledgecentre.db < src/KnowledgeCentreDatabase.sql).
CREATE TABLE IT_LC3_USER (user_id int, first_name text, last_name text, email text, [password] text, [login] text, emp_id text, user_type_code text, live bit, organisation_id int, can_access_central bit);
CREATE TABLE IT_LC3_USER_TYPE (user_type_code text);
CREATE TABLE IT_LC3_ORGANISATION (organisation_id int, [name] text);
CREATE TABLE IT_LC3_COURSE (course_id int, title text, description text, course_status_code text);
CREATE TABLE IT_LC3_COURSE_USER_JOIN (course_user_join_id integer PRIMARY KEY, course_id int, user_id int, course_progress_status_code text, date_assigned datetime, date_started datetime, date_lastvisited datetime, date_completed datetime, passed_flag bit, duration int, self_assign_flag bit, progress int, items_started int, req_module_progress int, req_resource_progress int, score numeric);
CREATE TABLE IT_LC3_COURSE_USER_RESULT (course_user_result_id int, course_user_join_id int, item_type text, module_id int, resource_id int, score numeric, completed_flag bit, finish_date datetime, passed_flag bit, seminar_usage_data text);
CREATE TABLE IT_LC3_COURSE_USER_CERTIFICATE_COPY (course_user_certificate_copy_id int);
CREATE TABLE IT_LC3_GROUP (group_id int, [name] text, group_category_id int);
CREATE TABLE IT_LC3_GROUP_CATEGORY (group_category_id int, [name] text);
CREATE TABLE IT_LC3_GROUP_USER_JOIN (group_id int, user_id int);
CREATE TABLE IT_LC3_MODULE (module_id int, title text, description text, module_mode_code text);
CREATE TABLE IT_LC3_MODULE_SEMINAR_MFO (module_id int, [content] text);
CREATE TABLE IT_LC3_COURSE_MODULE_JOIN (course_id int, module_id int, display_title text);
CREATE TABLE IT_LC3_RESOURCE (resource_id int);
CREATE TABLE IT_LC3_COURSE_RESOURCE_JOIN (course_id int, resource_id int);
