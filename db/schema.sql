-- Tables of the company database, with the columns that FSTRANLIST reads.
create table adbranches (
    brancode integer primary key,
    brandesc varchar(60),
    iscancel integer
);
create table glaccts (
    brancode integer not null,
    acctcode varchar(20) not null,
    acctdesc varchar(100),
    acctgroup varchar(20),
    openamnt numeric(18,2),
    iscancel integer,
    primary key (brancode, acctcode)
);
create table gltran (
    brancode integer not null,
    vochdate date,
    acctcode varchar(20),
    amount numeric(18,2),
    drcrsign integer,
    pctrdesc varchar(60),
    iscancel integer
);
create table gltranlink (
    brancode integer not null,
    vochdate date,
    dracctcode varchar(20),
    dramount numeric(18,2),
    cracctcode varchar(20),
    cramount numeric(18,2),
    pctrdesc varchar(60),
    iscancel integer
);
create table icitemctrl (
    salecode varchar(20),
    conscode varchar(20)
);
create table glprofctrs (
    pctrcode varchar(20) primary key,
    pctrdesc varchar(60),
    iscancel integer
);
create table glmast (
    brancode integer not null,
    vochtype varchar(5) not null,
    vochno varchar(20) not null,
    vochdate date,
    corrcode varchar(20),
    spercode varchar(20),
    iscancel integer,
    primary key (brancode, vochtype, vochno)
);
create table ictran (
    brancode integer not null,
    vochtype varchar(5) not null,
    vochno varchar(20) not null,
    itemcode varchar(20),
    qty numeric(18,3),
    netamnt numeric(18,2),
    staxamnt numeric(18,2),
    costamnt numeric(18,2),
    drcrsign integer,
    pctrdesc varchar(60)
);
create table icitems (
    itemcode varchar(20) primary key,
    itemdesc varchar(100),
    pkngunit varchar(10),
    brandcode integer
);
create table icitembrands (
    brandcode integer primary key,
    branddesc varchar(60)
);
