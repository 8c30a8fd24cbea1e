-- The update store that the Updater reads through clsApplication and clsFiles: each application
-- with its current version, and the files of each of its versions. sub_folder is written as the
-- Updater joins it to the program's folder: "\" for the folder itself, "\lib\" for one below it.
CREATE TABLE applications (
    id serial PRIMARY KEY,
    name text NOT NULL UNIQUE,
    version integer NOT NULL
);

CREATE TABLE files (
    id serial PRIMARY KEY,
    application_id integer NOT NULL REFERENCES applications (id) ON DELETE CASCADE,
    version integer NOT NULL,
    sub_folder text NOT NULL DEFAULT '\',
    file_name text NOT NULL,
    content bytea NOT NULL
);
