CREATE TABLE voter_master (voter_id INTEGER PRIMARY KEY, voter_name TEXT, deleted INTEGER DEFAULT 0);
