-- The tables of the company's books that the Cash/Bank Position report reads.
CREATE TABLE glaccts (
    brancode int NOT NULL,
    acctcode int NOT NULL,
    acctdesc varchar(60),
    accttype varchar(10),
    ctrldetl int,
    openamnt decimal(18,2),
    iscancel int
);
CREATE TABLE gltran (
    brancode int NOT NULL,
    vochtype varchar(10),
    vochno varchar(20),
    vochdate datetime,
    acctcode int,
    drcrtype char(1),
    drcrsign int,
    amount decimal(18,2),
    remarks varchar(100),
    iscancel int
);
CREATE TABLE gltranlink (
    brancode int NOT NULL,
    vochtype varchar(10),
    vochno varchar(20),
    vochdate datetime,
    dracctcode int,
    dramount decimal(18,2),
    drremarks varchar(100),
    cracctcode int,
    cramount decimal(18,2),
    crremarks varchar(100),
    iscancel int
);
