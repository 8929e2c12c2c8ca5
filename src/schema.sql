-- Tables and columns that the purchase-order form reads and writes (plain DDL for MariaDB).
CREATE TABLE glmast (
  brancode INT NOT NULL, vochtype VARCHAR(10) NOT NULL, vochno VARCHAR(20) NOT NULL,
  vochdate DATE, refno VARCHAR(50), refdate DATE, corrcode VARCHAR(20), corrdesc VARCHAR(200),
  prtyname VARCHAR(200), address VARCHAR(500), telno VARCHAR(100), vatno VARCHAR(50),
  remarks VARCHAR(1000), footer1 VARCHAR(500), footer2 VARCHAR(500), porno VARCHAR(20), squoteno VARCHAR(20),
  sorderno VARCHAR(20), spercode VARCHAR(20), cartamnt DOUBLE, invdiscp DOUBLE, invdisca DOUBLE, roundamnt DOUBLE,
  cheqno VARCHAR(50), cheqdate DATE, cheqbank VARCHAR(100), tcollamnt DOUBLE, collcash DOUBLE, collcheq DOUBLE,
  adjcode VARCHAR(20), adjamnt DOUBLE, smsno VARCHAR(50), emailid VARCHAR(100), projcode VARCHAR(20), projdesc VARCHAR(200),
  commcode2 VARCHAR(20), commdesc2 VARCHAR(200), commamnt2 DOUBLE, commremarks2 VARCHAR(500),
  plumbcode VARCHAR(20), plumbdesc VARCHAR(200), plumbchgs DOUBLE, cardcode VARCHAR(20), carddesc VARCHAR(200),
  cardchgs DOUBLE, cardcd VARCHAR(20), collcard DOUBLE, cardno VARCHAR(50), cardbank VARCHAR(100),
  iscancel INT, cancuser VARCHAR(50), cancdttm VARCHAR(30), entruser VARCHAR(50), entrdttm VARCHAR(30),
  updtuser VARCHAR(50), updtdttm VARCHAR(30),
  PRIMARY KEY (brancode, vochtype, vochno)
);
CREATE TABLE ictran (
  brancode INT NOT NULL, vochtype VARCHAR(10) NOT NULL, vochno VARCHAR(20) NOT NULL, tranno INT NOT NULL,
  vochdate DATE, locacode INT, itemcode VARCHAR(30), itemdesc VARCHAR(200), baseunit VARCHAR(20), pkngunit VARCHAR(20),
  qty DOUBLE, qtyc DOUBLE, qtyp DOUBLE, freeqty DOUBLE, qtydsp DOUBLE, rate DOUBLE, curramnt DOUBLE, exrate DOUBLE,
  amount DOUBLE, discpct DOUBLE, discamnt DOUBLE, staxpct DOUBLE, staxamnt DOUBLE, othramnt DOUBLE, netamnt DOUBLE,
  amtbcomm2 DOUBLE, invdiscp DOUBLE, invdisca DOUBLE, commpct DOUBLE, commamnt DOUBLE, commamnt2 DOUBLE,
  stcktran INT, calccost INT, costqty DOUBLE, costrate DOUBLE, costamnt DOUBLE,
  drcrtype VARCHAR(1), drcrsign INT, drqty DOUBLE, dramount DOUBLE, crqty DOUBLE, cramount DOUBLE,
  trantype VARCHAR(20), iscancel INT
);
CREATE TABLE gltran (
  brancode INT NOT NULL, vochtype VARCHAR(10) NOT NULL, vochno VARCHAR(20) NOT NULL, tranno INT,
  acctcode VARCHAR(20), amount DOUBLE, iscancel INT
);
CREATE TABLE glaccts (
  brancode INT NOT NULL, acctcode VARCHAR(20) NOT NULL, acctdesc VARCHAR(200), address VARCHAR(500),
  telno VARCHAR(100), strno VARCHAR(50), iscancel INT, PRIMARY KEY (brancode, acctcode)
);
CREATE TABLE icitems (
  itemcode VARCHAR(30) NOT NULL PRIMARY KEY, refitemcode VARCHAR(30), itemdesc VARCHAR(200), brandcode VARCHAR(20),
  pkngunit VARCHAR(20), staxpct DOUBLE, packsize DOUBLE, wtpunit DOUBLE, unitwt DOUBLE, unitwidth DOUBLE,
  unitlength DOUBLE, inactive INT, iscancel INT
);
CREATE TABLE icitemrate (brancode INT NOT NULL, itemcode VARCHAR(30) NOT NULL, prprice DOUBLE, iscancel INT);
CREATE TABLE icloca (brancode INT NOT NULL, locacode INT NOT NULL, locadesc VARCHAR(100), iscancel INT);
CREATE TABLE icitembrands (brandcode VARCHAR(20) NOT NULL PRIMARY KEY, branddesc VARCHAR(100), iscancel INT);
CREATE TABLE icunits (unitcode VARCHAR(20) NOT NULL PRIMARY KEY, unitdesc VARCHAR(20));
CREATE TABLE adbranches (
  brancode INT NOT NULL PRIMARY KEY, brandesc VARCHAR(200), address VARCHAR(500), city VARCHAR(100),
  telno VARCHAR(100), taxregno VARCHAR(50)
);
-- postdate is text in the sDtQuery layout (yyyy/MM/dd): cmdDel_Click compares it as text.
CREATE TABLE adsetup (postdate VARCHAR(10));
