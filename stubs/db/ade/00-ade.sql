-- Stand-in for the host's "ADE" load-profile database (a second data source): the measuring points
-- (Nodes) and their logged values (LogValues), with the T-SQL date functions its queries use.

CREATE EXTENSION IF NOT EXISTS citext;

CREATE TABLE nodes (nodeid integer PRIMARY KEY, sourceid integer, name citext);
CREATE TABLE logvalues (sourceid integer, nodeid integer, logtime timestamp, valuefloat double precision);

CREATE FUNCTION day(timestamp) RETURNS integer LANGUAGE sql IMMUTABLE AS 'SELECT extract(day FROM $1)::integer';
CREATE FUNCTION month(timestamp) RETURNS integer LANGUAGE sql IMMUTABLE AS 'SELECT extract(month FROM $1)::integer';
CREATE FUNCTION year(timestamp) RETURNS integer LANGUAGE sql IMMUTABLE AS 'SELECT extract(year FROM $1)::integer';
-- DATEPART(hour, d) (the bridge quotes the unit).
CREATE FUNCTION datepart(text, timestamp) RETURNS integer LANGUAGE sql IMMUTABLE AS 'SELECT date_part($1, $2)::integer';
