-- Server database that cspInstall reads (database cpm).
CREATE DATABASE IF NOT EXISTS cpm DEFAULT CHARACTER SET utf8mb4;
USE cpm;

-- Client program files; ef_file holds the gzip-compressed file, ef_byte its size.
-- ef_path is '' for the install folder itself or a sub-folder such as '\sub'.
CREATE TABLE IF NOT EXISTS eclickfiles (
    ef_filename      VARCHAR(255) NOT NULL,
    ef_path          VARCHAR(255) NOT NULL DEFAULT '',
    ef_version       INT          NOT NULL DEFAULT 0,
    ef_fileversion   VARCHAR(50)  NOT NULL DEFAULT '',
    ef_lastwritetime DATETIME     NOT NULL,
    ef_file          LONGBLOB     NOT NULL,
    ef_byte          INT          NOT NULL DEFAULT 0,
    PRIMARY KEY (ef_path, ef_filename)
);

-- Hospitals by 요양기호.
CREATE TABLE IF NOT EXISTS eclickhospital (
    eh_yoyangkiho VARCHAR(20)  NOT NULL PRIMARY KEY,
    eh_name       VARCHAR(100) NOT NULL
);

-- SuClient.ini settings of a hospital; es_comname '' holds those of every computer.
CREATE TABLE IF NOT EXISTS eclicksuclient (
    es_yoyangkiho VARCHAR(20)  NOT NULL,
    es_comname    VARCHAR(100) NOT NULL DEFAULT '',
    es_section    VARCHAR(100) NOT NULL,
    es_key        VARCHAR(100) NOT NULL,
    es_value      VARCHAR(1000) NOT NULL DEFAULT '',
    PRIMARY KEY (es_yoyangkiho, es_comname, es_section, es_key)
);
