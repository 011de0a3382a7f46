-- Schema of the network exam database (SQL Server catalog DbNetExamSytem, opened through OleDb's sqloledb
-- provider; here a SQLite file made from this script by stubs/OleDb when it is missing). Shared by the
-- manager (001_TorviVo) and the client (004_NetExamSytem). 组别 is the group of the administrator who owns a row.
CREATE TABLE 题库 (id INTEGER PRIMARY KEY AUTOINCREMENT, 序号 INT, 组别 TEXT, 科目 TEXT, 题型 TEXT, 题目 TEXT, 答案 TEXT, 解析 TEXT,
  选项1 TEXT, 选项2 TEXT, 选项3 TEXT, 选项4 TEXT, 选项5 TEXT, 选项6 TEXT, 照片 BLOB);
CREATE TABLE 科目 (序号 INTEGER PRIMARY KEY AUTOINCREMENT, 科目 TEXT, 组别 TEXT);
CREATE TABLE 管理员信息 (序号 INTEGER PRIMARY KEY AUTOINCREMENT, 用户名 TEXT, 密码 TEXT, 组别 TEXT);
CREATE TABLE 用户信息 (序号 INTEGER PRIMARY KEY AUTOINCREMENT, 用户名 TEXT, 密码 TEXT, 组别 TEXT);
-- The subjects a user may take (科目.序号, 用户信息.序号), set in the manager's 人员管理 tab.
CREATE TABLE 用户科目 (id INTEGER PRIMARY KEY AUTOINCREMENT, kemuid INT, userid INT);
-- Exam tasks that the manager sets (考试任务 tab) and the client sits: questions per type, marks per question,
-- minutes and the pass mark.
CREATE TABLE 考试任务 (id INTEGER PRIMARY KEY AUTOINCREMENT, 组别 TEXT, 科目 TEXT, 任务名称 TEXT,
  单选题数量 INT, 单选题分数 REAL, 多选题数量 INT, 多选题分数 REAL, 判断题数量 INT, 判断题分数 REAL,
  填空题数量 INT, 填空题分数 REAL, 考试时间 INT, 及格分数 REAL);
-- One row per exam sat (考试记录): 考试类型 is 模拟考试 or the task's name; 姓名 is the user's 用户名.
CREATE TABLE 考试信息 (id INTEGER PRIMARY KEY AUTOINCREMENT, 组别 TEXT, 考试编号 TEXT, 姓名 TEXT, 科目 TEXT, 考试类型 TEXT,
  考试开始时间 TEXT, 考试结束时间 TEXT, 得分 REAL);
-- The questions of each exam with the answer given (Que_Type), by 考试编号.
CREATE TABLE 试卷 (id INTEGER PRIMARY KEY AUTOINCREMENT, 考试编号 TEXT, 题型 TEXT, 序号 INT, 题目 TEXT, 答案 TEXT,
  选项1 TEXT, 选项2 TEXT, 选项3 TEXT, 选项4 TEXT, 选项5 TEXT, 选项6 TEXT, 所选答案 TEXT, 题目id INT);
-- No screen adds administrators, and Login fills in admin/admin until the software is registered; 科目管理
-- and 用户管理 are refused until then, so a trial copy starts with one user and two subjects of group 1.
INSERT INTO 管理员信息 (用户名, 密码, 组别) VALUES ('admin', 'admin', '1');
INSERT INTO 用户信息 (用户名, 密码, 组别) VALUES ('admin', 'admin', '1');
INSERT INTO 科目 (科目, 组别) VALUES ('计算机基础', '1');
INSERT INTO 科目 (科目, 组别) VALUES ('安全知识', '1');
-- The client (004_NetExamSytem) lists only the subjects linked to its user: the first user takes both.
INSERT INTO 用户科目 (kemuid, userid) VALUES (1, 1);
INSERT INTO 用户科目 (kemuid, userid) VALUES (2, 1);
