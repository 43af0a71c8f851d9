-- Local stand-in sample schema for MariaDB (database dbrsample, user dbr); loaded by start-db.sh.
SET NAMES utf8mb4;
DROP VIEW IF EXISTS v_employee;
DROP TABLE IF EXISTS employee;
DROP TABLE IF EXISTS department;
DROP TABLE IF EXISTS bigdata;

CREATE TABLE department (
    dept_id   int NOT NULL PRIMARY KEY COMMENT '部署ID',
    dept_name varchar(50) NOT NULL COMMENT '部署名'
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4 COMMENT='部署マスタ';

CREATE TABLE employee (
    emp_id    int NOT NULL PRIMARY KEY COMMENT '社員番号',
    emp_name  varchar(50) NOT NULL COMMENT '氏名',
    emp_kana  varchar(100) NULL COMMENT 'フリガナ',
    dept_id   int NULL COMMENT '部署ID',
    hire_date date NULL COMMENT '入社日',
    salary    decimal(10,0) NULL COMMENT '月給（円）',
    note      longtext NULL COMMENT '備考',
    KEY ix_employee_dept (dept_id, emp_kana),
    CONSTRAINT fk_employee_dept FOREIGN KEY (dept_id) REFERENCES department (dept_id)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4 COMMENT='社員マスタ';

CREATE TABLE bigdata (
    id         int NOT NULL PRIMARY KEY COMMENT '連番',
    label      varchar(50) NOT NULL COMMENT 'ラベル',
    amount     int NOT NULL COMMENT '金額',
    created_at datetime NOT NULL COMMENT '作成日時'
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4 COMMENT='大量データ（600行、500行上限の確認用）';

INSERT INTO department VALUES
    (10, '総務部'), (20, '営業部'), (30, '開発部'), (40, '経理部');

INSERT INTO employee VALUES
    (1, '山田 太郎', 'ヤマダ タロウ', 10, '2015-04-01', 320000, '総務課長'),
    (2, '佐藤 花子', 'サトウ ハナコ', 20, '2018-04-01', 280000, NULL),
    (3, '鈴木 一郎', 'スズキ イチロウ', 30, '2020-10-01', 300000, '社内システム担当'),
    (4, '高橋 美咲', 'タカハシ ミサキ', 30, '2022-04-01', 250000, '新人研修中'),
    (5, '田中 健太', 'タナカ ケンタ', 40, '2012-07-15', 350000, '「決算」担当');

INSERT INTO bigdata (id, label, amount, created_at)
WITH RECURSIVE seq (n) AS (SELECT 1 UNION ALL SELECT n + 1 FROM seq WHERE n < 600)
SELECT n, CONCAT('データ', n), n * 100, TIMESTAMP '2024-01-01 00:00:00' + INTERVAL n HOUR FROM seq;

-- MariaDB has no view comments.
CREATE VIEW v_employee AS
SELECT e.emp_id, e.emp_name, e.emp_kana, d.dept_name, e.hire_date, e.salary
FROM employee e LEFT JOIN department d ON d.dept_id = e.dept_id;
