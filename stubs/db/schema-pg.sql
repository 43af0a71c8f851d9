-- Local stand-in sample schema for PostgreSQL (database dbrsample, owner dbr); loaded by start-db.sh.
DROP VIEW IF EXISTS v_employee;
DROP TABLE IF EXISTS employee;
DROP TABLE IF EXISTS department;
DROP TABLE IF EXISTS bigdata;

CREATE TABLE department (
    dept_id   integer PRIMARY KEY,
    dept_name varchar(50) NOT NULL
);
COMMENT ON TABLE department IS '部署マスタ';
COMMENT ON COLUMN department.dept_id IS '部署ID';
COMMENT ON COLUMN department.dept_name IS '部署名';

CREATE TABLE employee (
    emp_id    integer PRIMARY KEY,
    emp_name  varchar(50) NOT NULL,
    emp_kana  varchar(100),
    dept_id   integer REFERENCES department (dept_id),
    hire_date date,
    salary    numeric(10,0),
    note      varchar(200)
);
CREATE INDEX ix_employee_dept ON employee (dept_id, emp_kana);
COMMENT ON TABLE employee IS '社員マスタ';
COMMENT ON COLUMN employee.emp_id IS '社員番号';
COMMENT ON COLUMN employee.emp_name IS '氏名';
COMMENT ON COLUMN employee.emp_kana IS 'フリガナ';
COMMENT ON COLUMN employee.dept_id IS '部署ID';
COMMENT ON COLUMN employee.hire_date IS '入社日';
COMMENT ON COLUMN employee.salary IS '月給（円）';
COMMENT ON COLUMN employee.note IS '備考';

CREATE TABLE bigdata (
    id         integer PRIMARY KEY,
    label      varchar(50) NOT NULL,
    amount     integer NOT NULL,
    created_at timestamp NOT NULL
);
COMMENT ON TABLE bigdata IS '大量データ（600行、500行上限の確認用）';
COMMENT ON COLUMN bigdata.id IS '連番';
COMMENT ON COLUMN bigdata.label IS 'ラベル';
COMMENT ON COLUMN bigdata.amount IS '金額';
COMMENT ON COLUMN bigdata.created_at IS '作成日時';

INSERT INTO department VALUES
    (10, '総務部'), (20, '営業部'), (30, '開発部'), (40, '経理部');

INSERT INTO employee VALUES
    (1, '山田 太郎', 'ヤマダ タロウ', 10, '2015-04-01', 320000, '総務課長'),
    (2, '佐藤 花子', 'サトウ ハナコ', 20, '2018-04-01', 280000, NULL),
    (3, '鈴木 一郎', 'スズキ イチロウ', 30, '2020-10-01', 300000, '社内システム担当'),
    (4, '高橋 美咲', 'タカハシ ミサキ', 30, '2022-04-01', 250000, '新人研修中'),
    (5, '田中 健太', 'タナカ ケンタ', 40, '2012-07-15', 350000, '「決算」担当');

INSERT INTO bigdata
SELECT n, 'データ' || n, n * 100, timestamp '2024-01-01 00:00:00' + n * interval '1 hour'
FROM generate_series(1, 600) AS n;

CREATE VIEW v_employee AS
SELECT e.emp_id, e.emp_name, e.emp_kana, d.dept_name, e.hire_date, e.salary
FROM employee e LEFT JOIN department d ON d.dept_id = e.dept_id;
COMMENT ON VIEW v_employee IS '社員一覧ビュー（部署名付き）';
