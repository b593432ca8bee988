-- veldeDex vaccination-registry tables, in their plainest working form.
CREATE DATABASE IF NOT EXISTS veldedex CHARACTER SET utf8mb4;
CREATE USER IF NOT EXISTS 'veldedex'@'%' IDENTIFIED BY 'veldedex';
GRANT ALL ON veldedex.* TO 'veldedex'@'%';
USE veldedex;

-- patients, read by chart at the start
CREATE TABLE IF NOT EXISTS wj (
  chart VARCHAR(20) NOT NULL PRIMARY KEY, jumin VARCHAR(20) NOT NULL DEFAULT '', suname VARCHAR(50) NOT NULL DEFAULT '',
  wj9 VARCHAR(20) NOT NULL DEFAULT '', wj10 VARCHAR(50) NOT NULL DEFAULT '', tel VARCHAR(20) NOT NULL DEFAULT '',
  hptel VARCHAR(20) NOT NULL DEFAULT '', post VARCHAR(10) NOT NULL DEFAULT '', bunji VARCHAR(200) NOT NULL DEFAULT '',
  email VARCHAR(100) NOT NULL DEFAULT '', lymd VARCHAR(8) NOT NULL DEFAULT '', birthday VARCHAR(7) NOT NULL DEFAULT '');

-- vaccination records kept for the registry
CREATE TABLE IF NOT EXISTS irinfo (
  chart VARCHAR(20) NOT NULL DEFAULT '', jdate VARCHAR(8) NOT NULL DEFAULT '', jinchal VARCHAR(10) NOT NULL DEFAULT '',
  pperid VARCHAR(20) NOT NULL DEFAULT '', pname VARCHAR(50) NOT NULL DEFAULT '', hperid VARCHAR(20) NOT NULL DEFAULT '',
  hname VARCHAR(50) NOT NULL DEFAULT '', rela VARCHAR(20) NOT NULL DEFAULT '', ptelno1 VARCHAR(20) NOT NULL DEFAULT '',
  ptelno2 VARCHAR(20) NOT NULL DEFAULT '', ptelno3 VARCHAR(20) NOT NULL DEFAULT '', plno VARCHAR(10) NOT NULL DEFAULT '',
  padd1 VARCHAR(200) NOT NULL DEFAULT '', padd2 VARCHAR(200) NOT NULL DEFAULT '', email VARCHAR(100) NOT NULL DEFAULT '',
  write_gcode VARCHAR(20) NOT NULL DEFAULT '', mphone1 VARCHAR(20) NOT NULL DEFAULT '', mphone2 VARCHAR(20) NOT NULL DEFAULT '',
  mphone3 VARCHAR(20) NOT NULL DEFAULT '', hospi_name VARCHAR(100) NOT NULL DEFAULT '', babygubun VARCHAR(5) NOT NULL DEFAULT '',
  birthday VARCHAR(8) NOT NULL DEFAULT '', last_update VARCHAR(8) NOT NULL DEFAULT '', pinfousedyon VARCHAR(1) NOT NULL DEFAULT '',
  vcncode VARCHAR(20) NOT NULL DEFAULT '', vdate VARCHAR(8) NOT NULL DEFAULT '', vkind VARCHAR(5) NOT NULL DEFAULT '',
  vacode VARCHAR(20) NOT NULL DEFAULT '', vendorcode VARCHAR(20) NOT NULL DEFAULT '', lotno VARCHAR(30) NOT NULL DEFAULT '',
  lopperid VARCHAR(8) NOT NULL DEFAULT '', aname VARCHAR(50) NOT NULL DEFAULT '', amethod VARCHAR(20) NOT NULL DEFAULT '',
  apart VARCHAR(20) NOT NULL DEFAULT '', volumn VARCHAR(20) NOT NULL DEFAULT '', p_age VARCHAR(3) NOT NULL DEFAULT '',
  p_month VARCHAR(2) NOT NULL DEFAULT '', doctor_name VARCHAR(50) NOT NULL DEFAULT '', billyon VARCHAR(1) NOT NULL DEFAULT '',
  vaname VARCHAR(100) NOT NULL DEFAULT '', vendorname VARCHAR(100) NOT NULL DEFAULT '', unit VARCHAR(20) NOT NULL DEFAULT '',
  sendyon VARCHAR(1) NOT NULL DEFAULT '', revcnyon VARCHAR(1) NOT NULL DEFAULT '', gubun VARCHAR(1) NOT NULL DEFAULT '',
  prev_pperid VARCHAR(20) NOT NULL DEFAULT '', prev_babygubun VARCHAR(5) NOT NULL DEFAULT '', prev_hperid VARCHAR(20) NOT NULL DEFAULT '',
  PRIMARY KEY (pperid, babygubun, hperid, vcncode, vkind, vdate));

-- vaccination names by code and dose
CREATE TABLE IF NOT EXISTS irpckind (
  vcncode VARCHAR(20) NOT NULL DEFAULT '', vcntime VARCHAR(5) NOT NULL DEFAULT '', vcnname VARCHAR(100) NOT NULL DEFAULT '',
  PRIMARY KEY (vcncode, vcntime));

-- vaccine lots by the clinic's vaccination code
CREATE TABLE IF NOT EXISTS irlotno (
  usrcode VARCHAR(20) NOT NULL DEFAULT '', vcncode VARCHAR(20) NOT NULL DEFAULT '', lotno VARCHAR(30) NOT NULL DEFAULT '',
  lopperid VARCHAR(8) NOT NULL DEFAULT '', vacode VARCHAR(20) NOT NULL DEFAULT '', vaname VARCHAR(100) NOT NULL DEFAULT '',
  vendorcode VARCHAR(20) NOT NULL DEFAULT '', vendorname VARCHAR(100) NOT NULL DEFAULT '', unit VARCHAR(20) NOT NULL DEFAULT '');

-- the registry's vaccine code for a treatment code
CREATE TABLE IF NOT EXISTS kt (
  kt_code VARCHAR(20) NOT NULL PRIMARY KEY, kt_kita VARCHAR(20) NOT NULL DEFAULT '');

-- region names by postcode
CREATE TABLE IF NOT EXISTS pt (
  pt_post VARCHAR(10) NOT NULL PRIMARY KEY, pt_myung VARCHAR(100) NOT NULL DEFAULT '');

-- doctors by examination code, valid from doctor_ymd to doctor_jungji (empty: no end)
CREATE TABLE IF NOT EXISTS doctor (
  doctor_code VARCHAR(10) NOT NULL DEFAULT '', doctor_name VARCHAR(50) NOT NULL DEFAULT '',
  doctor_ymd VARCHAR(8) NOT NULL DEFAULT '', doctor_jungji VARCHAR(8) NOT NULL DEFAULT '');
