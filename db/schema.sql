-- Schema and seed data of the Chart Requisition page.
CREATE TABLE outlet (
    ou_code  varchar(10) PRIMARY KEY,
    ouc_desc varchar(60) NOT NULL,
    ouc_emr  char(1) NOT NULL DEFAULT 'N'  -- 'Y': the outlet that requests charts for the EMR
);

CREATE TABLE mrd_settings (
    autochartout boolean NOT NULL DEFAULT false  -- a new requisition is chart out (Y) at once instead of pending (N)
);

CREATE TABLE patient (
    pt_no        varchar(20) PRIMARY KEY,
    ptc_title    varchar(10),
    ptc_ptname   varchar(100),
    ptc_loadd1   varchar(100),
    ptc_loadd2   varchar(100),
    ptc_loadd3   varchar(100),
    ptc_loadd4   varchar(100),
    ptc_lopin    varchar(10),
    ptc_mobile   varchar(20),
    ptc_sex      char(1),
    ptd_dob      date,
    ptn_yearage  integer,
    ptn_monthage integer,
    ptn_dayage   integer
);

CREATE TABLE app_user (
    us_code      varchar(20) PRIMARY KEY,
    usc_name     varchar(60) NOT NULL,
    usc_password varchar(60) NOT NULL,
    ou_code      varchar(10) REFERENCES outlet,
    mh_code      varchar(10)
);

CREATE TABLE chart_requisition (
    rrn_slno           serial PRIMARY KEY,
    pt_no              varchar(20) NOT NULL REFERENCES patient,
    ou_code            varchar(10) NOT NULL REFERENCES outlet,
    rrd_date           timestamp,
    rrc_desc           varchar(80),
    rrc_reqby          varchar(40),
    us_code            varchar(20),
    mh_code            varchar(10),
    rrc_cancel         varchar(1) NOT NULL DEFAULT '',   -- 'C': cancelled
    rrc_chartoutstatus varchar(1) NOT NULL DEFAULT 'N'   -- Y: chart out to the requesting outlet, N: pending
);

INSERT INTO outlet VALUES ('W1', 'GENERAL WARD', 'N'), ('ICU', 'INTENSIVE CARE UNIT', 'N'), ('EMR', 'EMR OUTPATIENTS', 'Y');
INSERT INTO mrd_settings VALUES (false);
INSERT INTO app_user VALUES ('NURSE1', 'Anna Mathew', 'nurse1', 'W1', 'HO1');
INSERT INTO patient VALUES
    ('P0001', 'Mr', 'JOHN VARGHESE', '12 Lake Road', 'Kadavanthra', 'Kochi', 'Kerala', '682020', '9847000001', 'M', '1980-03-14', 46, 9, 1),
    ('P0002', 'Mrs', 'MARY THOMAS', '4 Church Street', 'Edappally', 'Kochi', 'Kerala', '682024', '9847000002', 'F', '1992-11-02', 34, 1, 13),
    ('P0003', 'Baby', 'RIYA NAIR', '7 Temple Lane', NULL, 'Thrissur', 'Kerala', '680001', NULL, 'F', '2026-09-10', 0, 3, 5);
