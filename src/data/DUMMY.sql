-- Schema of data\DUMMY.mdb: the empty database that "Extract data from db Access to new db" copies.
VACUUM;
