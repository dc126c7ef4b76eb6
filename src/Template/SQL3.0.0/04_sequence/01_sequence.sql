CREATE SEQUENCE zalvero.folder_number_seq AS integer START 1;
CREATE SEQUENCE zalvero.image_id_seq AS bigint START 1;
CREATE SEQUENCE zalvero.activity_id_seq AS bigint START 1;
