-- The tables the plug-in reads and writes (MariaDB). Plain DDL: mysql <database> < schema.sql
-- Every statement is CREATE TABLE IF NOT EXISTS, so running it again keeps the data.
-- Columns come from the SQL of src/*.vb. Every column is NOT NULL with a default ('' or 0): the code reads
-- values straight into Strings and Doubles, and the INSERTs name only some columns.
-- Encrypted columns (Encryptsql: HEX(AES_ENCRYPT(..))) are VARCHAR(255).

-- Cash receipts. A cancel row (ca_cancel '1') stands beside its original (then '2'), so ca_cancel is in the key.
CREATE TABLE IF NOT EXISTS cash (
  ca_gubun VARCHAR(2) NOT NULL DEFAULT '', ca_ymd VARCHAR(8) NOT NULL DEFAULT '', ca_number INT NOT NULL DEFAULT 0,
  ca_cancel VARCHAR(2) NOT NULL DEFAULT '', ca_sunapgu VARCHAR(2) NOT NULL DEFAULT '', ca_saup VARCHAR(4) NOT NULL DEFAULT '',
  ca_weibgu VARCHAR(2) NOT NULL DEFAULT '', ca_chart VARCHAR(20) NOT NULL DEFAULT '', ca_yuhyung VARCHAR(4) NOT NULL DEFAULT '',
  ca_jinchal VARCHAR(10) NOT NULL DEFAULT '', ca_suname VARCHAR(100) NOT NULL DEFAULT '', ca_jumin VARCHAR(255) NOT NULL DEFAULT '',
  ca_cash DECIMAL(12,0) NOT NULL DEFAULT 0, ca_okymd VARCHAR(14) NOT NULL DEFAULT '', ca_authnum VARCHAR(20) NOT NULL DEFAULT '',
  ca_kumak DECIMAL(12,0) NOT NULL DEFAULT 0, ca_vat DECIMAL(12,0) NOT NULL DEFAULT 0, ca_svckumak DECIMAL(12,0) NOT NULL DEFAULT 0,
  ca_cardno VARCHAR(255) NOT NULL DEFAULT '', ca_endterm VARCHAR(255) NOT NULL DEFAULT '', ca_allot VARCHAR(2) NOT NULL DEFAULT '',
  ca_cardpass VARCHAR(20) NOT NULL DEFAULT '', ca_prevauthnum VARCHAR(20) NOT NULL DEFAULT '', ca_prevokymd VARCHAR(14) NOT NULL DEFAULT '',
  ca_ptcardcd VARCHAR(20) NOT NULL DEFAULT '', ca_ptcardno VARCHAR(40) NOT NULL DEFAULT '', ca_username VARCHAR(60) NOT NULL DEFAULT '',
  ca_etc1 VARCHAR(100) NOT NULL DEFAULT '', ca_etc2 VARCHAR(100) NOT NULL DEFAULT '', ca_etc3 VARCHAR(100) NOT NULL DEFAULT '',
  ca_etc4 VARCHAR(100) NOT NULL DEFAULT '', ca_etc5 VARCHAR(100) NOT NULL DEFAULT '', ca_vangu VARCHAR(2) NOT NULL DEFAULT '',
  ca_enctype VARCHAR(2) NOT NULL DEFAULT '',
  PRIMARY KEY (ca_gubun, ca_ymd, ca_number, ca_cancel, ca_sunapgu, ca_saup, ca_weibgu, ca_chart, ca_yuhyung, ca_jinchal)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4;

-- One row per logged event (the receipt's key and the second it was logged).
CREATE TABLE IF NOT EXISTS cashlog (
  ca_van VARCHAR(2) NOT NULL DEFAULT '', ca_sysdate VARCHAR(14) NOT NULL DEFAULT '', ca_comname VARCHAR(60) NOT NULL DEFAULT '',
  PRIMARY KEY (ca_gubun, ca_ymd, ca_number, ca_cancel, ca_sunapgu, ca_saup, ca_weibgu, ca_chart, ca_yuhyung, ca_jinchal, ca_sysdate)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4 SELECT * FROM cash WHERE 1 = 0;

-- Card approvals; manual slips have ca_sugi 'S' (numbered apart), so ca_sugi is in the key as is ca_cancel.
CREATE TABLE IF NOT EXISTS card (
  ca_van VARCHAR(2) NOT NULL DEFAULT '', ca_ymd VARCHAR(8) NOT NULL DEFAULT '', ca_number INT NOT NULL DEFAULT 0,
  ca_cancel VARCHAR(2) NOT NULL DEFAULT '', ca_sunapgu VARCHAR(2) NOT NULL DEFAULT '', ca_saup VARCHAR(4) NOT NULL DEFAULT '',
  ca_weibgu VARCHAR(2) NOT NULL DEFAULT '', ca_chart VARCHAR(20) NOT NULL DEFAULT '', ca_yuhyung VARCHAR(4) NOT NULL DEFAULT '',
  ca_jinchal VARCHAR(10) NOT NULL DEFAULT '', ca_suname VARCHAR(100) NOT NULL DEFAULT '', ca_amount DECIMAL(12,0) NOT NULL DEFAULT 0,
  ca_authdate VARCHAR(14) NOT NULL DEFAULT '', ca_authnum VARCHAR(20) NOT NULL DEFAULT '', ca_vat DECIMAL(12,0) NOT NULL DEFAULT 0,
  ca_svckumak DECIMAL(12,0) NOT NULL DEFAULT 0, ca_cardno VARCHAR(255) NOT NULL DEFAULT '', ca_endterm VARCHAR(255) NOT NULL DEFAULT '',
  ca_halbu VARCHAR(10) NOT NULL DEFAULT '', ca_membernum VARCHAR(20) NOT NULL DEFAULT '', ca_ddcflag VARCHAR(2) NOT NULL DEFAULT '',
  ca_ddcnumber VARCHAR(20) NOT NULL DEFAULT '', ca_resmsg VARCHAR(100) NOT NULL DEFAULT '', ca_cardnm VARCHAR(60) NOT NULL DEFAULT '',
  ca_balgub VARCHAR(10) NOT NULL DEFAULT '', ca_balgubmyung VARCHAR(60) NOT NULL DEFAULT '', ca_meaib VARCHAR(10) NOT NULL DEFAULT '',
  ca_meaibmyung VARCHAR(60) NOT NULL DEFAULT '', ca_notice VARCHAR(100) NOT NULL DEFAULT '', ca_ocbrescode VARCHAR(10) NOT NULL DEFAULT '',
  ca_boradmsg VARCHAR(100) NOT NULL DEFAULT '', ca_prevauthnum VARCHAR(20) NOT NULL DEFAULT '', ca_prevokymd VARCHAR(14) NOT NULL DEFAULT '',
  ca_username VARCHAR(60) NOT NULL DEFAULT '', ca_etc1 VARCHAR(100) NOT NULL DEFAULT '', ca_etc2 VARCHAR(100) NOT NULL DEFAULT '',
  ca_etc3 VARCHAR(100) NOT NULL DEFAULT '', ca_etc4 VARCHAR(100) NOT NULL DEFAULT '', ca_etc5 VARCHAR(100) NOT NULL DEFAULT '',
  ca_accttype VARCHAR(10) NOT NULL DEFAULT '', ca_smcode VARCHAR(10) NOT NULL DEFAULT '', ca_custid VARCHAR(40) NOT NULL DEFAULT '',
  ca_draft VARCHAR(20) NOT NULL DEFAULT '', ca_tax VARCHAR(20) NOT NULL DEFAULT '', ca_servfee VARCHAR(20) NOT NULL DEFAULT '',
  ca_track21 VARCHAR(100) NOT NULL DEFAULT '', ca_track22 VARCHAR(100) NOT NULL DEFAULT '', ca_cardinfo VARCHAR(100) NOT NULL DEFAULT '',
  ca_msg1 VARCHAR(100) NOT NULL DEFAULT '', ca_customname VARCHAR(100) NOT NULL DEFAULT '', ca_msg2 VARCHAR(100) NOT NULL DEFAULT '',
  ca_junmun VARCHAR(255) NOT NULL DEFAULT '', ca_trackdata VARCHAR(255) NOT NULL DEFAULT '', ca_gift VARCHAR(20) NOT NULL DEFAULT '',
  ca_sugi VARCHAR(2) NOT NULL DEFAULT '', ca_enctype VARCHAR(2) NOT NULL DEFAULT '',
  PRIMARY KEY (ca_ymd, ca_number, ca_cancel, ca_sunapgu, ca_saup, ca_weibgu, ca_chart, ca_yuhyung, ca_jinchal, ca_sugi)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4;

CREATE TABLE IF NOT EXISTS cardlog (
  ca_sysdate VARCHAR(14) NOT NULL DEFAULT '', ca_comname VARCHAR(60) NOT NULL DEFAULT '',
  PRIMARY KEY (ca_ymd, ca_number, ca_cancel, ca_sunapgu, ca_saup, ca_weibgu, ca_chart, ca_yuhyung, ca_jinchal, ca_sysdate)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4 SELECT * FROM card WHERE 1 = 0;

-- Patients.
CREATE TABLE IF NOT EXISTS wj (
  wj_chart VARCHAR(20) NOT NULL, wj_suname VARCHAR(100) NOT NULL DEFAULT '', wj_jumin VARCHAR(255) NOT NULL DEFAULT '',
  wj_enctype VARCHAR(2) NOT NULL DEFAULT '', wj_tel VARCHAR(20) NOT NULL DEFAULT '', wj_hptel VARCHAR(20) NOT NULL DEFAULT '',
  PRIMARY KEY (wj_chart)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4;

-- Doctors per business (the host fills WKSREC(doctor_saup) from them); KwamokSeek reads the department
-- (doctor_kwamok) a doctor (doctor_code = sn_jinchal) has from doctor_ymd on.
CREATE TABLE IF NOT EXISTS doctor (
  doctor_saup VARCHAR(4) NOT NULL, doctor_code VARCHAR(10) NOT NULL DEFAULT '', doctor_ymd VARCHAR(8) NOT NULL DEFAULT '',
  doctor_kwamok VARCHAR(4) NOT NULL DEFAULT '', doctor_saupno VARCHAR(20) NOT NULL DEFAULT '', doctor_yoyangno VARCHAR(20) NOT NULL DEFAULT '',
  doctor_tel VARCHAR(20) NOT NULL DEFAULT '', doctor_address VARCHAR(255) NOT NULL DEFAULT '', doctor_daepyo VARCHAR(60) NOT NULL DEFAULT '',
  PRIMARY KEY (doctor_saup, doctor_code, doctor_ymd)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4;

-- Code names (ktMyungSeek): kt_code is the group + code, e.g. '16' + department code.
CREATE TABLE IF NOT EXISTS kt (
  kt_code VARCHAR(10) NOT NULL, kt_myung VARCHAR(100) NOT NULL DEFAULT '', PRIMARY KEY (kt_code)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4;

-- Medical-home card approvals (mh_snauto = sn{yyyy}.sn_auto; the cancel updates by mh_payid).
CREATE TABLE IF NOT EXISTS medisunap (
  mh_payid VARCHAR(100) NOT NULL, mh_snauto BIGINT NOT NULL DEFAULT 0, mh_chart VARCHAR(20) NOT NULL DEFAULT '',
  mh_acquirecd VARCHAR(4) NOT NULL DEFAULT '', mh_aprvno VARCHAR(20) NOT NULL DEFAULT '', mh_aprvymd VARCHAR(8) NOT NULL DEFAULT '',
  mh_aprvamt DECIMAL(12,0) NOT NULL DEFAULT 0, mh_aprvcancel TINYINT NOT NULL DEFAULT 0, mh_aprvccymd VARCHAR(14) NOT NULL DEFAULT '',
  PRIMARY KEY (mh_payid)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4;

-- Admissions (itGubunSeek) and insurance history (jongblSeek).
CREATE TABLE IF NOT EXISTS it (
  it_chart VARCHAR(20) NOT NULL, it_ibymd VARCHAR(8) NOT NULL, it_teymd VARCHAR(8) NOT NULL DEFAULT '',
  it_gubun VARCHAR(2) NOT NULL DEFAULT '', PRIMARY KEY (it_chart, it_ibymd)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4;

CREATE TABLE IF NOT EXISTS bh (
  bh_chart VARCHAR(20) NOT NULL, bh_yuhyung VARCHAR(4) NOT NULL, bh_chymd VARCHAR(8) NOT NULL,
  bh_jongbl VARCHAR(4) NOT NULL DEFAULT '', PRIMARY KEY (bh_chart, bh_yuhyung, bh_chymd)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4;

-- Payments: one table per year, sn{yyyy}, made like sn_template (TableExist makes missing ones the same way).
-- Several rows may belong to one receipt (sn_num1/sn_num2), so only sn_auto is unique.
CREATE TABLE IF NOT EXISTS sn_template (
  sn_auto BIGINT NOT NULL AUTO_INCREMENT,
  sn_saup VARCHAR(4) NOT NULL DEFAULT '', sn_weibgu VARCHAR(2) NOT NULL DEFAULT '', sn_ymd VARCHAR(8) NOT NULL DEFAULT '',
  sn_number INT NOT NULL DEFAULT 0, sn_chart VARCHAR(20) NOT NULL DEFAULT '', sn_yuhyung VARCHAR(4) NOT NULL DEFAULT '',
  sn_sunapgu VARCHAR(2) NOT NULL DEFAULT '', sn_magamgu VARCHAR(2) NOT NULL DEFAULT '', sn_jinchal VARCHAR(10) NOT NULL DEFAULT '',
  sn_misusayu VARCHAR(100) NOT NULL DEFAULT '', sn_dcsayu VARCHAR(100) NOT NULL DEFAULT '', sn_hbymd VARCHAR(8) NOT NULL DEFAULT '',
  sn_hbsayu VARCHAR(100) NOT NULL DEFAULT '', sn_fymd VARCHAR(8) NOT NULL DEFAULT '', sn_lymd VARCHAR(8) NOT NULL DEFAULT '',
  sn_time VARCHAR(14) NOT NULL DEFAULT '', sn_memoment VARCHAR(255) NOT NULL DEFAULT '', sn_username VARCHAR(60) NOT NULL DEFAULT '',
  sn_cashyonggubun VARCHAR(2) NOT NULL DEFAULT '', sn_sinbunnum VARCHAR(255) NOT NULL DEFAULT '', sn_cashyongnum VARCHAR(20) NOT NULL DEFAULT '',
  sn_tongyn VARCHAR(1) NOT NULL DEFAULT '', sn_tongjang VARCHAR(60) NOT NULL DEFAULT '', sn_jymd VARCHAR(8) NOT NULL DEFAULT '',
  sn_chamgo VARCHAR(255) NOT NULL DEFAULT '', sn_suname VARCHAR(100) NOT NULL DEFAULT '', sn_kwamok VARCHAR(60) NOT NULL DEFAULT '',
  sn_gonghyu VARCHAR(2) NOT NULL DEFAULT '', sn_drgcode VARCHAR(20) NOT NULL DEFAULT '', sn_bscode VARCHAR(20) NOT NULL DEFAULT '',
  sn_jongbl VARCHAR(4) NOT NULL DEFAULT '', sn_pymd VARCHAR(8) NOT NULL DEFAULT '', sn_saupno VARCHAR(20) NOT NULL DEFAULT '',
  sn_sangho VARCHAR(100) NOT NULL DEFAULT '', sn_daepyo VARCHAR(60) NOT NULL DEFAULT '', sn_juso VARCHAR(255) NOT NULL DEFAULT '',
  sn_etc1 VARCHAR(255) NOT NULL DEFAULT '', sn_etc2 VARCHAR(255) NOT NULL DEFAULT '', sn_etc3 VARCHAR(255) NOT NULL DEFAULT '',
  sn_etc4 VARCHAR(255) NOT NULL DEFAULT '', sn_etc5 VARCHAR(255) NOT NULL DEFAULT '', sn_etc6 VARCHAR(255) NOT NULL DEFAULT '',
  sn_etc7 VARCHAR(255) NOT NULL DEFAULT '', sn_etc8 VARCHAR(255) NOT NULL DEFAULT '', sn_etc9 VARCHAR(255) NOT NULL DEFAULT '',
  sn_etc10 VARCHAR(255) NOT NULL DEFAULT '', sn_etc11 VARCHAR(255) NOT NULL DEFAULT '', sn_etc12 VARCHAR(255) NOT NULL DEFAULT '',
  sn_etc13 VARCHAR(255) NOT NULL DEFAULT '', sn_etc14 VARCHAR(255) NOT NULL DEFAULT '', sn_etc15 VARCHAR(255) NOT NULL DEFAULT '',
  sn_num1 VARCHAR(20) NOT NULL DEFAULT '', sn_num2 VARCHAR(20) NOT NULL DEFAULT '', sn_enctype VARCHAR(2) NOT NULL DEFAULT '',
  sn_jauto BIGINT NOT NULL DEFAULT 0,
  sn_cash DECIMAL(12,0) NOT NULL DEFAULT 0, sn_card DECIMAL(12,0) NOT NULL DEFAULT 0, sn_misukumak DECIMAL(12,0) NOT NULL DEFAULT 0,
  sn_dckumak DECIMAL(12,0) NOT NULL DEFAULT 0, sn_hbkumak DECIMAL(12,0) NOT NULL DEFAULT 0, sn_wonsunapkumak DECIMAL(12,0) NOT NULL DEFAULT 0,
  sn_misutot DECIMAL(12,0) NOT NULL DEFAULT 0, sn_chongkumak DECIMAL(12,0) NOT NULL DEFAULT 0, sn_chungkumak DECIMAL(12,0) NOT NULL DEFAULT 0,
  sn_boninkumak DECIMAL(12,0) NOT NULL DEFAULT 0, sn_bigupkumak DECIMAL(12,0) NOT NULL DEFAULT 0, sn_cashyongkumak DECIMAL(12,0) NOT NULL DEFAULT 0,
  sn_jangkumak DECIMAL(12,0) NOT NULL DEFAULT 0, sn_daebulkumak DECIMAL(12,0) NOT NULL DEFAULT 0, sn_sanghankumak DECIMAL(12,0) NOT NULL DEFAULT 0,
  sn_all100 DECIMAL(12,0) NOT NULL DEFAULT 0, sn_chong DECIMAL(12,0) NOT NULL DEFAULT 0, sn_bchung DECIMAL(12,0) NOT NULL DEFAULT 0,
  sn_achong DECIMAL(12,0) NOT NULL DEFAULT 0, sn_bchong DECIMAL(12,0) NOT NULL DEFAULT 0, sn_prevchong DECIMAL(12,0) NOT NULL DEFAULT 0,
  sn_prevchung DECIMAL(12,0) NOT NULL DEFAULT 0, sn_prevbon DECIMAL(12,0) NOT NULL DEFAULT 0, sn_prevbigup DECIMAL(12,0) NOT NULL DEFAULT 0,
  sn_prevjang DECIMAL(12,0) NOT NULL DEFAULT 0, sn_prevdaebul DECIMAL(12,0) NOT NULL DEFAULT 0, sn_prevsang DECIMAL(12,0) NOT NULL DEFAULT 0,
  sn_prevall100 DECIMAL(12,0) NOT NULL DEFAULT 0, sn_prevallchong DECIMAL(12,0) NOT NULL DEFAULT 0, sn_prevbchung DECIMAL(12,0) NOT NULL DEFAULT 0,
  sn_prevachong DECIMAL(12,0) NOT NULL DEFAULT 0, sn_prevbchong DECIMAL(12,0) NOT NULL DEFAULT 0, sn_prevcash DECIMAL(12,0) NOT NULL DEFAULT 0,
  sn_prevcashyong DECIMAL(12,0) NOT NULL DEFAULT 0, sn_prevcard DECIMAL(12,0) NOT NULL DEFAULT 0, sn_prevdc DECIMAL(12,0) NOT NULL DEFAULT 0,
  sn_prevmisu DECIMAL(12,0) NOT NULL DEFAULT 0, sn_prevhb DECIMAL(12,0) NOT NULL DEFAULT 0, sn_kicash DECIMAL(12,0) NOT NULL DEFAULT 0,
  sn_kicashyong DECIMAL(12,0) NOT NULL DEFAULT 0, sn_kicard DECIMAL(12,0) NOT NULL DEFAULT 0, sn_kidc DECIMAL(12,0) NOT NULL DEFAULT 0,
  sn_kihb DECIMAL(12,0) NOT NULL DEFAULT 0, sn_kimisu DECIMAL(12,0) NOT NULL DEFAULT 0, sn_drugmargin DECIMAL(12,0) NOT NULL DEFAULT 0,
  sn_schong DECIMAL(12,0) NOT NULL DEFAULT 0, sn_notnapbu DECIMAL(12,0) NOT NULL DEFAULT 0, sn_kumak1 DECIMAL(12,0) NOT NULL DEFAULT 0,
  sn_kumak2 DECIMAL(12,0) NOT NULL DEFAULT 0, sn_kumak3 DECIMAL(12,0) NOT NULL DEFAULT 0, sn_kumak4 DECIMAL(12,0) NOT NULL DEFAULT 0,
  sn_kumak5 DECIMAL(12,0) NOT NULL DEFAULT 0,
  PRIMARY KEY (sn_auto), KEY sn_day (sn_ymd, sn_chart)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4;

-- Payment log, one table per year, snlog{yyyy} like snlog_template: a copy of the sn row (sn_auto is that
-- row's) with what was done (sn_gubun A/U/D, sn_etc6 the job), when (sn_dcdate) and by whom (sn_dcuser);
-- one row per event.
CREATE TABLE IF NOT EXISTS snlog_template (
  sn_gubun VARCHAR(1) NOT NULL DEFAULT '', sn_dcdate VARCHAR(14) NOT NULL DEFAULT '', sn_dcuser VARCHAR(60) NOT NULL DEFAULT '',
  PRIMARY KEY (sn_auto, sn_gubun, sn_dcdate)
) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4 SELECT * FROM sn_template WHERE 1 = 0;

-- The years the lists may ask for (the medical-home list reads every sn{yyyy} of the chosen range).
CREATE TABLE IF NOT EXISTS sn2020 LIKE sn_template;
CREATE TABLE IF NOT EXISTS sn2021 LIKE sn_template;
CREATE TABLE IF NOT EXISTS sn2022 LIKE sn_template;
CREATE TABLE IF NOT EXISTS sn2023 LIKE sn_template;
CREATE TABLE IF NOT EXISTS sn2024 LIKE sn_template;
CREATE TABLE IF NOT EXISTS sn2025 LIKE sn_template;
CREATE TABLE IF NOT EXISTS sn2026 LIKE sn_template;
CREATE TABLE IF NOT EXISTS sn2027 LIKE sn_template;
CREATE TABLE IF NOT EXISTS sn2028 LIKE sn_template;
CREATE TABLE IF NOT EXISTS sn2029 LIKE sn_template;
CREATE TABLE IF NOT EXISTS sn2030 LIKE sn_template;
CREATE TABLE IF NOT EXISTS snlog2020 LIKE snlog_template;
CREATE TABLE IF NOT EXISTS snlog2021 LIKE snlog_template;
CREATE TABLE IF NOT EXISTS snlog2022 LIKE snlog_template;
CREATE TABLE IF NOT EXISTS snlog2023 LIKE snlog_template;
CREATE TABLE IF NOT EXISTS snlog2024 LIKE snlog_template;
CREATE TABLE IF NOT EXISTS snlog2025 LIKE snlog_template;
CREATE TABLE IF NOT EXISTS snlog2026 LIKE snlog_template;
CREATE TABLE IF NOT EXISTS snlog2027 LIKE snlog_template;
CREATE TABLE IF NOT EXISTS snlog2028 LIKE snlog_template;
CREATE TABLE IF NOT EXISTS snlog2029 LIKE snlog_template;
CREATE TABLE IF NOT EXISTS snlog2030 LIKE snlog_template;
