-- pdas database schema (MariaDB). Safe to load again: it only creates what is missing.
-- _queue and _documents_indexed are read by column position (SELECT *), so keep the order.

-- Work queue. The web front end adds rows (i_status 0 = waiting, i_action_type 1 = index,
-- 2 = search); the core processes them and moves them to _completed. The last four columns are
-- there so that "INSERT _completed SELECT * FROM _queue" matches _completed column for column.
CREATE TABLE IF NOT EXISTS _queue (
  id INT NOT NULL AUTO_INCREMENT PRIMARY KEY,
  s_doc_title VARCHAR(255) NOT NULL DEFAULT '',
  i_indexed_id INT NOT NULL DEFAULT 0,
  i_action_type INT NOT NULL DEFAULT -1,
  i_status INT NOT NULL DEFAULT 0,
  s_meta_info TEXT,
  s_md5 VARCHAR(64) NOT NULL DEFAULT '',
  d_dt_queued DATETIME NOT NULL DEFAULT CURRENT_TIMESTAMP,
  s_ip VARCHAR(64) NOT NULL DEFAULT '',
  s_user_id VARCHAR(255) NOT NULL DEFAULT '',
  i_queue_id INT NOT NULL DEFAULT 0,
  i_percent_plagiarism INT NOT NULL DEFAULT 0,
  i_percent_original INT NOT NULL DEFAULT 0,
  i_percent_references INT NOT NULL DEFAULT 0
);

-- Processed queue rows: the same columns in the same order, except that the first and the
-- eleventh swap names, so that a row copied with SELECT * keeps its queue id in i_queue_id and
-- gets a new id (the copied 0 makes AUTO_INCREMENT generate it).
CREATE TABLE IF NOT EXISTS _completed (
  i_queue_id INT NOT NULL DEFAULT 0,
  s_doc_title VARCHAR(255) NOT NULL DEFAULT '',
  i_indexed_id INT NOT NULL DEFAULT 0,
  i_action_type INT NOT NULL DEFAULT -1,
  i_status INT NOT NULL DEFAULT 0,
  s_meta_info TEXT,
  s_md5 VARCHAR(64) NOT NULL DEFAULT '',
  d_dt_queued DATETIME NOT NULL DEFAULT CURRENT_TIMESTAMP,
  s_ip VARCHAR(64) NOT NULL DEFAULT '',
  s_user_id VARCHAR(255) NOT NULL DEFAULT '',
  id INT NOT NULL AUTO_INCREMENT PRIMARY KEY,
  i_percent_plagiarism INT NOT NULL DEFAULT 0,
  i_percent_original INT NOT NULL DEFAULT 0,
  i_percent_references INT NOT NULL DEFAULT 0
);

-- Stored documents; the text of document <id> is <data root>\_documents_indexed\<id>.txt.
CREATE TABLE IF NOT EXISTS _documents_indexed (
  id INT NOT NULL AUTO_INCREMENT PRIMARY KEY,
  s_doc_title VARCHAR(255) NOT NULL DEFAULT '',
  i_action_type INT NOT NULL DEFAULT -1,
  i_status INT NOT NULL DEFAULT 0,
  s_meta_info TEXT,
  s_md5 VARCHAR(64) NOT NULL DEFAULT '',
  d_dt_queued DATETIME NOT NULL DEFAULT CURRENT_TIMESTAMP,
  s_ip VARCHAR(64) NOT NULL DEFAULT '',
  s_user_id VARCHAR(255) NOT NULL DEFAULT '',
  KEY (s_md5)
);

-- Settings kept in the database (sizes in MB).
CREATE TABLE IF NOT EXISTS _variables (
  s_name VARCHAR(64) NOT NULL PRIMARY KEY,
  s_value TEXT
);
INSERT IGNORE INTO _variables (s_name, s_value) VALUES
  ('b_maint_mode', 'false'), ('s_maint_msg', ''),
  ('i_doc_raw_max_size', '50'), ('i_doc_txt_max_size', '10'), ('i_log_rotate_MBs_max', '10');

-- Clustered hash index: 100 tables _cindex_0 .. _cindex_99; a fingerprint hash is kept in table
-- abs(hash) mod 100 (cls_pdas_DB_manager._cindex_table_by_hash). MyISAM, so that DISABLE KEYS
-- works during a reindex.
DROP PROCEDURE IF EXISTS _create_cindex;
DELIMITER //
CREATE PROCEDURE _create_cindex(n INT)
BEGIN
  DECLARE i INT DEFAULT 0;
  WHILE i < n DO
    SET @s = CONCAT('CREATE TABLE IF NOT EXISTS _cindex_', i, ' (i_hash INT NOT NULL, ',
      'i_doc_id INT NOT NULL, i_offset INT NOT NULL, i_length INT NOT NULL, ',
      'KEY (i_hash), KEY (i_doc_id)) ENGINE=MyISAM');
    PREPARE st FROM @s;
    EXECUTE st;
    DEALLOCATE PREPARE st;
    SET i = i + 1;
  END WHILE;
END //
DELIMITER ;
CALL _create_cindex(100);
DROP PROCEDURE _create_cindex;
