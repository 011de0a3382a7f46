-- Schema of the exam system's local database info.exe (MyModule.M_str_sqlcon, a Jet file; here a SQLite file made
-- from this script by stubs/OleDb when it is missing). One file for every program that opens info.exe.
CREATE TABLE 题库 (id INTEGER PRIMARY KEY AUTOINCREMENT, 序号 INT, 组别 TEXT, 科目 TEXT, 题型 TEXT, 题目 TEXT, 答案 TEXT, 解析 TEXT,
  选项1 TEXT, 选项2 TEXT, 选项3 TEXT, 选项4 TEXT, 选项5 TEXT, 选项6 TEXT, 照片 BLOB);
CREATE TABLE 科目 (序号 INTEGER PRIMARY KEY AUTOINCREMENT, 科目 TEXT, 组别 TEXT);
CREATE TABLE 管理员信息 (序号 INTEGER PRIMARY KEY AUTOINCREMENT, 用户名 TEXT, 密码 TEXT, 组别 TEXT);
CREATE TABLE 用户信息 (序号 INTEGER PRIMARY KEY AUTOINCREMENT, 用户名 TEXT, 密码 TEXT, 组别 TEXT);
-- Pictures of the layout screens, by id: 4 is the judges' name background, 12 the judge panel (Control_Pw).
CREATE TABLE 系统设置 (id INTEGER PRIMARY KEY, 照片 BLOB);
-- Pictures of the contest-show tiles (007_MyWinformControl), by id: 12 the team name / timer panel, 19 the
-- team score panel, 99 the team answer panel; 1 is the label tile of 007's example.
CREATE TABLE 背景图片 (id INTEGER PRIMARY KEY, 照片 BLOB);
CREATE TABLE 评委信息 (id INTEGER PRIMARY KEY AUTOINCREMENT, 评委姓名 TEXT, 分数占比 TEXT, 打分器编码 TEXT, 照片 BLOB);
-- The standalone edition (002_QuaveZa) keeps its exams here too: one row per exam sat (考试记录) and the questions of
-- each with the answer given (Que_Type), by 考试编号, as in DbNetExamSytem.sql.
CREATE TABLE 考试信息 (id INTEGER PRIMARY KEY AUTOINCREMENT, 组别 TEXT, 考试编号 TEXT, 姓名 TEXT, 科目 TEXT, 考试类型 TEXT,
  考试开始时间 TEXT, 考试结束时间 TEXT, 得分 REAL);
CREATE TABLE 试卷 (id INTEGER PRIMARY KEY AUTOINCREMENT, 考试编号 TEXT, 题型 TEXT, 序号 INT, 题目 TEXT, 答案 TEXT,
  选项1 TEXT, 选项2 TEXT, 选项3 TEXT, 选项4 TEXT, 选项5 TEXT, 选项6 TEXT, 所选答案 TEXT, 题目id INT);
-- Login fills in admin/admin until the software is registered.
INSERT INTO 管理员信息 (用户名, 密码, 组别) VALUES ('admin', 'admin', '');
INSERT INTO 用户信息 (用户名, 密码, 组别) VALUES ('admin', 'admin', '');
INSERT INTO 系统设置 (id) VALUES (4);
INSERT INTO 系统设置 (id) VALUES (12);
INSERT INTO 背景图片 (id) VALUES (1);
INSERT INTO 背景图片 (id) VALUES (12);
INSERT INTO 背景图片 (id) VALUES (19);
INSERT INTO 背景图片 (id) VALUES (99);
-- 002's start selects the first subject, so a new install has one.
INSERT INTO 科目 (科目, 组别) VALUES ('计算机基础', '');
