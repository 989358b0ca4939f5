-- Stand-in for the MYOB company file: the customer cards and their addresses that the export reads.
DROP SCHEMA IF EXISTS MYOB CASCADE;
CREATE SCHEMA MYOB;

CREATE TABLE MYOB.Customers (
    CardRecordID integer PRIMARY KEY,
    CardIdentification varchar(15) NOT NULL DEFAULT '*None',
    Name varchar(52) NOT NULL DEFAULT '',
    LastName varchar(52) NOT NULL DEFAULT '',
    FirstName varchar(20) NOT NULL DEFAULT '',
    IsIndividual char(1) NOT NULL DEFAULT 'N',
    IsInactive char(1) NOT NULL DEFAULT 'N',
    CustomField1 varchar(30) NOT NULL DEFAULT '',
    CustomField2 varchar(30) NOT NULL DEFAULT '',
    CustomField3 varchar(30) NOT NULL DEFAULT ''
);

-- Location 1 is the card's main address.
CREATE TABLE MYOB.Address (
    CardRecordID integer NOT NULL REFERENCES MYOB.Customers,
    Location integer NOT NULL,
    StreetLine1 varchar(255) NOT NULL DEFAULT '',
    City varchar(255) NOT NULL DEFAULT '',
    State varchar(255) NOT NULL DEFAULT '',
    Postcode varchar(11) NOT NULL DEFAULT '',
    Country varchar(255) NOT NULL DEFAULT '',
    Phone1 varchar(21) NOT NULL DEFAULT '',
    Fax varchar(21) NOT NULL DEFAULT '',
    Email varchar(255) NOT NULL DEFAULT '',
    ContactName varchar(25) NOT NULL DEFAULT '',
    PRIMARY KEY (CardRecordID, Location)
);
