CREATE TABLE users (name varchar(100) PRIMARY KEY, administrator smallint NOT NULL);
CREATE TABLE sites (id serial PRIMARY KEY);
CREATE TABLE hosts (id serial PRIMARY KEY);
CREATE TABLE passwordlists (id serial PRIMARY KEY, private smallint NOT NULL);
CREATE TABLE passwords (id serial PRIMARY KEY, listid int NOT NULL REFERENCES passwordlists, expirydate date);
CREATE TABLE auditevents (id serial PRIMARY KEY);
INSERT INTO users VALUES ('admin', 1), ('user', 0);
