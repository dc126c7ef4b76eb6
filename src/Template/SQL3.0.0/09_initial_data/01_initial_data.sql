INSERT INTO zalvero.db_version (id, version) VALUES (1, 1.0);
INSERT INTO zalvero.compare_config (id, auto_delete, delete_method, delete_assistant, deep_matching) VALUES (1, false, 0, 0, false);
INSERT INTO zalvero.compare_setting (id, match_percent, special_percent, compare_folder) VALUES (0, 80, 90, '|ALL|'), (1, 80, 90, '|ALL|'), (2, 3, 90, '|ALL|');
INSERT INTO zalvero.rename_config (id, start_number_zero, numbering_method, number_digits, number_step) VALUES (1, false, 0, 4, 1);
INSERT INTO zalvero.slidshow_config (id, single_display_method, single_display_interval, single_multi_monitor, single_different_image, all_display_method, all_display_interval, all_multi_monitor, all_different_image, followed_next_image, last_id) VALUES (1, 1, 5, false, false, 1, 5, false, false, false, 0);
INSERT INTO zalvero.system_config (id, max_memory, read_parallel, read_buffer, write_buffer, match_read_parallel, silent) VALUES (1, 2147483648, 4, 100, 300, 2, false);
INSERT INTO zalvero.move_folder (kind, in_use, move_folder_name) VALUES (0, true, ''), (1, false, ''), (2, false, ''), (3, false, ''), (4, true, ''), (5, true, ''), (6, true, '|NONE|');
