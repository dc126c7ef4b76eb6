CREATE TABLE zalvero.db_version (id integer PRIMARY KEY, version real NOT NULL);
CREATE TABLE zalvero.folder (
    folder_number integer PRIMARY KEY DEFAULT nextval('zalvero.folder_number_seq'),
    folder_name   text    NOT NULL UNIQUE,
    user_sort     boolean NOT NULL DEFAULT false);
CREATE TABLE zalvero.image (
    id            bigint    PRIMARY KEY DEFAULT nextval('zalvero.image_id_seq'),
    folder_number integer   NOT NULL REFERENCES zalvero.folder (folder_number),
    file_name     text      NOT NULL,
    display_no    integer   NOT NULL DEFAULT -1,
    file_size     integer   NOT NULL,
    width         integer   NOT NULL,
    height        integer   NOT NULL,
    create_date   timestamp NOT NULL,
    update_date   timestamp NOT NULL,
    thumbnail     bytea);
CREATE INDEX image_folder_file_idx ON zalvero.image (folder_number, file_name);
CREATE TABLE zalvero.image_hash (
    id            bigint  PRIMARY KEY REFERENCES zalvero.image (id) ON DELETE CASCADE,
    folder_number integer NOT NULL,
    a bytea NOT NULL,
    p bytea, r bytea, g bytea, b bytea,
    c bytea);
CREATE INDEX image_hash_folder_idx ON zalvero.image_hash (folder_number);
CREATE INDEX image_hash_a_idx ON zalvero.image_hash (a);
CREATE TABLE zalvero.unmatch (
    s_id bigint NOT NULL REFERENCES zalvero.image (id) ON DELETE CASCADE,
    s_folder_number integer NOT NULL,
    t_id bigint NOT NULL REFERENCES zalvero.image (id) ON DELETE CASCADE,
    t_folder_number integer NOT NULL,
    PRIMARY KEY (s_id, t_id));
CREATE INDEX unmatch_s_folder_idx ON zalvero.unmatch (s_folder_number);
CREATE INDEX unmatch_t_folder_idx ON zalvero.unmatch (t_folder_number);
CREATE TABLE zalvero.compare_cache (
    id bigint PRIMARY KEY REFERENCES zalvero.image (id) ON DELETE CASCADE,
    full_path text NOT NULL,
    a bytea, p bytea, r bytea, g bytea, b bytea, c bytea,
    cache_date timestamp NOT NULL);
CREATE TABLE zalvero.compare_config (id integer PRIMARY KEY, auto_delete boolean NOT NULL,
    delete_method integer NOT NULL, delete_assistant integer NOT NULL, deep_matching boolean NOT NULL);
CREATE TABLE zalvero.compare_setting (id integer PRIMARY KEY, match_percent smallint NOT NULL,
    special_percent smallint NOT NULL, compare_folder text);
CREATE TABLE zalvero.rename_config (id integer PRIMARY KEY, start_number_zero boolean NOT NULL,
    numbering_method integer NOT NULL, number_digits integer NOT NULL, number_step integer NOT NULL);
CREATE TABLE zalvero.slidshow_config (id integer PRIMARY KEY,
    single_display_method integer NOT NULL, single_display_interval integer NOT NULL,
    single_multi_monitor boolean NOT NULL, single_different_image boolean NOT NULL,
    all_display_method integer NOT NULL, all_display_interval integer NOT NULL,
    all_multi_monitor boolean NOT NULL, all_different_image boolean NOT NULL,
    followed_next_image boolean NOT NULL, last_id bigint NOT NULL);
CREATE TABLE zalvero.system_config (id integer PRIMARY KEY, max_memory bigint NOT NULL,
    read_parallel integer NOT NULL, read_buffer integer NOT NULL, write_buffer integer NOT NULL,
    match_read_parallel integer NOT NULL, silent boolean NOT NULL);
CREATE TABLE zalvero.move_folder (kind integer PRIMARY KEY, in_use boolean NOT NULL, move_folder_name text NOT NULL);
CREATE TABLE zalvero.file_move_exclusion_list (seq integer PRIMARY KEY, exclusion boolean NOT NULL,
    extension text NOT NULL, description text);
CREATE TABLE zalvero.license (id integer PRIMARY KEY, user_no text, license_cd text, mac_addr text,
    token text, error_count text);
CREATE TABLE zalvero.notify (id integer PRIMARY KEY, notify_date timestamp NOT NULL, url text,
    message text, viewed boolean NOT NULL DEFAULT false);
CREATE TABLE zalvero.activity (
    id bigint PRIMARY KEY DEFAULT nextval('zalvero.activity_id_seq'),
    start_time timestamp NOT NULL, finish_time timestamp NOT NULL, operation_time integer NOT NULL,
    peek_memory bigint NOT NULL, total_volume bigint NOT NULL, add_delete_count integer NOT NULL,
    cache_volume bigint NOT NULL, hit_rate real NOT NULL,
    image_compare_count integer NOT NULL, quick_compare_count integer NOT NULL);
CREATE INDEX activity_start_idx ON zalvero.activity (start_time);
