-- Schema of info.exe, the exam database (Access; here SQLite through stubs/OleDb), as the code reads it.
-- Version A's question tables: 单选题, 多选题, 判断题 (题目 holds MyModule.Encrypt text; 答案 is A-D,
-- letters A-F in order, or 正确/错误).
CREATE TABLE 单选题 (id INTEGER PRIMARY KEY, 题目 TEXT, 选项1 TEXT, 选项2 TEXT, 选项3 TEXT, 选项4 TEXT, 答案 TEXT, 照片 BLOB);
CREATE TABLE 多选题 (id INTEGER PRIMARY KEY, 题目 TEXT, 选项1 TEXT, 选项2 TEXT, 选项3 TEXT, 选项4 TEXT, 选项5 TEXT, 选项6 TEXT, 答案 TEXT, 照片 BLOB);
CREATE TABLE 判断题 (id INTEGER PRIMARY KEY, 题目 TEXT, 答案 TEXT, 照片 BLOB);
-- Version B's question bank, as the admin program (005) writes it.
CREATE TABLE 题库 (id INTEGER PRIMARY KEY, 序号 INT, 组别 TEXT, 科目 TEXT, 题型 TEXT, 题目 TEXT, 选项1 TEXT, 选项2 TEXT, 选项3 TEXT, 选项4 TEXT, 选项5 TEXT, 选项6 TEXT, 答案 TEXT, 解析 TEXT, 照片 BLOB);
-- Pictures: id 1 start screen, 2 exam, 3 background and score.
CREATE TABLE 背景图片 (id INTEGER PRIMARY KEY, 照片 BLOB);
CREATE TABLE 用户信息 (id INTEGER PRIMARY KEY, 姓名 TEXT);
CREATE TABLE 科目 (id INTEGER PRIMARY KEY, 科目 TEXT);
CREATE TABLE 考试信息 (id INTEGER PRIMARY KEY, 组别 TEXT, 考试编号 TEXT, 姓名 TEXT, 科目 TEXT, 考试开始时间 TEXT, 考试结束时间 TEXT, 得分 REAL);
