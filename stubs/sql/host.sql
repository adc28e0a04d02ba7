-- Stand-in for the host program's tables that the plug-in and the host stand-in read.
CREATE TABLE t_liegenschaft (
    liegid varchar(6) PRIMARY KEY,
    wirtschaftskoerper varchar(100),
    strasse varchar(100),
    hausnr varchar(10),
    plz varchar(5),
    ort varchar(100)
);

CREATE TABLE t_objekt (
    liegid varchar(6) NOT NULL,
    objid varchar(3) NOT NULL,
    bez varchar(100),
    nutz varchar(100),
    strasse varchar(100),
    hausnr varchar(10),
    PRIMARY KEY (liegid, objid)
);

CREATE TABLE ixuser (
    id integer PRIMARY KEY,
    name varchar(100),
    pnr varchar(7),
    status integer
);

-- xid 1: user (id1) in group (id2); 9: group (id1) has policy (id2); 4: project (id1) to group (id2).
CREATE TABLE ixXTab (
    xid integer NOT NULL,
    id1 integer NOT NULL,
    id2 integer NOT NULL
);

-- liegid: the site the policy is for; NULL for the general one.
CREATE TABLE T_RKVVSecPolicy (
    id integer PRIMARY KEY,
    providedname varchar(100),
    grouplevel integer,
    allowread integer,
    allowwrite integer,
    liegid varchar(6)
);

CREATE TABLE fmsProject (
    id integer PRIMARY KEY,
    rkv_key varchar(10),
    classid integer
);

CREATE TABLE T_FMS_Person (
    pnr varchar(7) PRIMARY KEY,
    ident varchar(100),
    fnam varchar(100),
    vnam varchar(100)
);

CREATE TABLE T_telvz_vwMitarbeiterErw (
    id integer PRIMARY KEY,
    hauptnrbez varchar(30),
    klappe varchar(10),
    handy varchar(30),
    email varchar(100),
    abteilung varchar(100)
);

-- Appointments: one per area (bereich), name and reference id.
CREATE TABLE T_TERMIN (
    bereich varchar(100),
    name varchar(100),
    refid integer,
    datum timestamp,
    beschreibung varchar(1000),
    email1 varchar(1000),
    uid integer
);
