-- Host tables read or written only by the host stand-ins in stubs/Host (not by the plug-in's own SQL):
-- the document categories and words FMDocuments registers, and the plans DataElements looks up.
CREATE TABLE IF NOT EXISTS ixdoccategory (
    id integer PRIMARY KEY,
    name text,
    bezeichnung text,
    skey text
);

CREATE TABLE IF NOT EXISTS ixdocword (
    categoryid integer NOT NULL,
    wid integer NOT NULL,
    name text,
    PRIMARY KEY (categoryid, wid)
);

CREATE SCHEMA IF NOT EXISTS torterio_dox;

-- Drawings (plans) linked to a node of the document hierarchy.
CREATE TABLE IF NOT EXISTS torterio_dox.plans (
    hid text NOT NULL,
    ref_type text,
    dwf_name text,
    rkv_id text,
    handle text
);
