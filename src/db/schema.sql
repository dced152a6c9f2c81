-- IXVOTIA sales-invoice schema for MariaDB 10.11 (run with lower_case_table_names=1)
CREATE TABLE adusers (userid VARCHAR(20), username VARCHAR(60), usertype VARCHAR(2), alowadd INT, alowedt INT, alowdel INT, alowprnt INT, editsalerate INT, editsaledisc INT, colaccess VARCHAR(10), edtdatealow INT, KEY (userid));
CREATE TABLE adbranches (brancode INT, brandesc VARCHAR(100), address VARCHAR(200), city VARCHAR(60), telno VARCHAR(40), taxregno VARCHAR(40), compname VARCHAR(100), KEY (brancode));
CREATE TABLE adsetup (brancode INT, postdate VARCHAR(10), salesacct VARCHAR(20), staxacct VARCHAR(20));
CREATE TABLE adtext (textcode INT AUTO_INCREMENT PRIMARY KEY, texttype VARCHAR(20), textdesc VARCHAR(200));
CREATE TABLE adperiods (perioddesc VARCHAR(20));
CREATE TABLE addocstext (
  brancode INT, doctype VARCHAR(5), docno VARCHAR(20), docdate DATE, doctime INT,
  termsncond VARCHAR(600), iscancel INT DEFAULT 0,
  entruser VARCHAR(20), entrdttm VARCHAR(20), updtuser VARCHAR(20), updtdttm VARCHAR(20), cancuser VARCHAR(20), cancdttm VARCHAR(20),
  KEY (brancode, doctype, docno));
CREATE TABLE glaccts (
  brancode INT, acctcode VARCHAR(20), acctdesc VARCHAR(100), address VARCHAR(200), telno VARCHAR(40), smsno VARCHAR(40),
  creddays INT, strno VARCHAR(40), vatno VARCHAR(40), iscancel INT DEFAULT 0, inactive INT,
  KEY (brancode, acctcode));
CREATE TABLE glspercomm (brancode INT, spercode VARCHAR(20), brandcode VARCHAR(20), commpct DOUBLE, KEY (brancode, spercode, brandcode));
CREATE TABLE glprofctrs (pctrcode VARCHAR(20), pctrdesc VARCHAR(100), iscancel INT DEFAULT 0);
CREATE TABLE glmast (
  brancode INT, vochtype VARCHAR(5), vochno VARCHAR(20), vochdate DATE,
  refno VARCHAR(30), refdate DATE, squoteno VARCHAR(20), sorderno VARCHAR(20), sinvtype VARCHAR(5), sinvno VARCHAR(20), porno VARCHAR(20),
  corrcode VARCHAR(20), corrdesc VARCHAR(100), prtyname VARCHAR(100), address VARCHAR(200), telno VARCHAR(40), smsno VARCHAR(40),
  emailid VARCHAR(100), ntnno VARCHAR(40), cnicno VARCHAR(40), vatno VARCHAR(40), reference VARCHAR(100),
  spercode VARCHAR(20), sperdesc VARCHAR(100), projcode VARCHAR(20), projdesc VARCHAR(100),
  creddays INT, duedate VARCHAR(10),
  commcode2 VARCHAR(20), commdesc2 VARCHAR(100), commamnt2 DOUBLE, commremarks2 VARCHAR(200),
  cartcode VARCHAR(20), cartdesc VARCHAR(100), cartamnt DOUBLE,
  plumbcode VARCHAR(20), plumbdesc VARCHAR(100), plumbchgs DOUBLE,
  cardcode VARCHAR(20), carddesc VARCHAR(100), cardchgs DOUBLE,
  adjcode VARCHAR(20), adjdesc VARCHAR(100), adjamnt DOUBLE,
  InvcAmnt DOUBLE, tcollamnt DOUBLE,
  collcash DOUBLE, cheqno VARCHAR(30), cheqdate DATE, cheqbank VARCHAR(60), collcheq DOUBLE,
  cardcd VARCHAR(20), cardno VARCHAR(30), cardbank VARCHAR(60), collcard DOUBLE,
  onlinecode VARCHAR(20), onlinerefno VARCHAR(40), onlinebank VARCHAR(60), collonline DOUBLE,
  remarks VARCHAR(500), footer1 VARCHAR(200), footer2 VARCHAR(200),
  iscancel INT DEFAULT 0, entruser VARCHAR(20), entrdttm VARCHAR(20), updtuser VARCHAR(20), updtdttm VARCHAR(20), cancuser VARCHAR(20), cancdttm VARCHAR(20),
  KEY (brancode, vochtype, vochno), KEY (sinvtype, sinvno), KEY (squoteno), KEY (porno));
CREATE TABLE gltran (
  brancode INT, vochtype VARCHAR(5), vochno VARCHAR(20), tranno INT, vochdate DATE,
  acctcode VARCHAR(20), acctdesc VARCHAR(100), dramount DOUBLE, cramount DOUBLE,
  remarks VARCHAR(200), iscancel INT DEFAULT 0,
  KEY (brancode, vochtype, vochno));
CREATE TABLE oemast (
  brancode INT, doctype VARCHAR(5), docno VARCHAR(20), docdate DATE, corrcode VARCHAR(20), corrdesc VARCHAR(100),
  refbrancode INT, refdoctype VARCHAR(5), refdocno VARCHAR(20), refdate DATE,
  tcollamnt DOUBLE, drcrsign INT,
  collcash DOUBLE, collcheq DOUBLE, collcard DOUBLE, collonline DOUBLE,
  cheqno VARCHAR(30), cheqdate DATE, cheqbank VARCHAR(60), cardno VARCHAR(30), cardbank VARCHAR(60), onlinerefno VARCHAR(40), remarks VARCHAR(200),
  iscancel INT DEFAULT 0, entruser VARCHAR(20), entrdttm VARCHAR(20), updtuser VARCHAR(20), updtdttm VARCHAR(20), cancuser VARCHAR(20), cancdttm VARCHAR(20),
  KEY (brancode, doctype, docno), KEY (refbrancode, refdoctype, refdocno));
CREATE TABLE dmmast (
  brancode INT, vochtype VARCHAR(5), vochno VARCHAR(20), vochdate DATE, iscancel INT DEFAULT 0,
  entruser VARCHAR(20), entrdttm VARCHAR(20), cancuser VARCHAR(20), cancdttm VARCHAR(20),
  KEY (brancode, vochtype, vochno));
CREATE TABLE icitembrands (brandcode VARCHAR(20), branddesc VARCHAR(100), KEY (brandcode));
CREATE TABLE icloca (brancode INT, locacode INT, locadesc VARCHAR(100), iscancel INT DEFAULT 0, inactive INT, KEY (brancode, locacode));
CREATE TABLE icitems (
  itemcode VARCHAR(20), refitemcode VARCHAR(30), itemdesc VARCHAR(150), pkngunit VARCHAR(10),
  packsize DOUBLE, wtpunit DOUBLE, brandcode VARCHAR(20), propcostrate DOUBLE,
  iscancel INT DEFAULT 0, inactive INT,
  KEY (itemcode), KEY (refitemcode));
CREATE TABLE icitemrate (brancode INT, itemcode VARCHAR(20), whprice DOUBLE, staxpct DOUBLE, iscancel INT DEFAULT 0, KEY (brancode, itemcode));
CREATE TABLE ictran (
  brancode INT, vochtype VARCHAR(5), vochno VARCHAR(20), tranno INT, vochdate DATE, locacode INT,
  itemcode VARCHAR(20), itemdesc VARCHAR(150), brandcode VARCHAR(20), baseunit VARCHAR(10), pkngunit VARCHAR(10),
  qty DOUBLE, qtyc DOUBLE, qtyp DOUBLE, freeqty DOUBLE,
  rate DOUBLE, curramnt DOUBLE, exrate DOUBLE, amount DOUBLE,
  discpct DOUBLE, discamnt DOUBLE, staxpct DOUBLE, staxamnt DOUBLE,
  othramnt DOUBLE, amtbcomm2 DOUBLE, commamnt2 DOUBLE, netamnt DOUBLE,
  commpct DOUBLE, commamnt DOUBLE, qtydsp DOUBLE, qtyret DOUBLE,
  stcktran INT, calccost INT, costqty DOUBLE, costrate DOUBLE, costamnt DOUBLE,
  drcrtype VARCHAR(1), drcrsign INT, drqty DOUBLE, dramount DOUBLE, crqty DOUBLE, cramount DOUBLE,
  pctrcode VARCHAR(20), pctrdesc VARCHAR(100), sign INT, consqty DOUBLE, balqty DOUBLE,
  sinvtranno INT, trantype VARCHAR(10), iscancel INT DEFAULT 0,
  KEY (brancode, vochtype, vochno), KEY (itemcode));
CREATE TABLE wmstran (
  brancode INT, vochtype VARCHAR(5), vochno VARCHAR(20), tranno INT, vochdate DATE, locacode INT,
  itemcode VARCHAR(20), itemdesc VARCHAR(150), qty DOUBLE, rate DOUBLE, amount DOUBLE,
  discamnt DOUBLE, staxamnt DOUBLE, netamnt DOUBLE, iscancel INT DEFAULT 0,
  KEY (brancode, vochtype, vochno));
