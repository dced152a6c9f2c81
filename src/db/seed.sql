-- IXVOTIA sample data: branch, user, accounts, items, stock, and SLS/CSL/SRT/SQT documents with receipts
INSERT INTO adbranches (brancode, brandesc, address, city, telno, taxregno, compname) VALUES (1,'Main Showroom','12 Mall Road','Lahore','042-35761234','STR-0001','IXVOTIA Home');
INSERT INTO adusers (userid, username, usertype, alowadd, alowedt, alowdel, alowprnt, editsalerate, editsaledisc, colaccess, edtdatealow) VALUES ('admin','Administrator','A',1,1,1,1,1,1,'1111',1);
INSERT INTO adsetup (brancode, postdate, salesacct, staxacct) VALUES (1,'2020-12-31','SAL01','STX01');
INSERT INTO adtext (texttype, textdesc) VALUES ('REFERENCE','Walk-in');
INSERT INTO glaccts (brancode, acctcode, acctdesc, address, telno, smsno, creddays) VALUES
 (1,'C001','Ahmed Traders','45 Liberty Market, Lahore','03001234567','03001234567',30),
 (1,'C002','Bilal Stores','7 Canal Road, Lahore','03219876543','03219876543',15),
 (1,'CART01','Cartage Income',NULL,NULL,NULL,NULL),
 (1,'ADJ01','Rounding Adjustment',NULL,NULL,NULL,NULL),
 (1,'PLB01','Plumber Charges',NULL,NULL,NULL,NULL),
 (1,'CARD01','Card Charges',NULL,NULL,NULL,NULL),
 (1,'COMM01','Commission Payable',NULL,NULL,NULL,NULL),
 (1,'SAL01','Sales',NULL,NULL,NULL,NULL),
 (1,'STX01','Sales Tax Payable',NULL,NULL,NULL,NULL),
 (1,'SP01','Kamran Ali',NULL,NULL,NULL,NULL),
 (1,'SP02','Sara Khan',NULL,NULL,NULL,NULL);
INSERT INTO glspercomm (brancode, spercode, brandcode, commpct) VALUES (1,'SP01','B01',2),(1,'SP01','B02',3),(1,'SP02','B01',1.5),(1,'SP02','B02',2.5);
INSERT INTO icitembrands (brandcode, branddesc) VALUES ('B01','AquaFlow'),('B02','StoneCraft');
INSERT INTO icloca (brancode, locacode, locadesc, iscancel, inactive) VALUES (1,1,'Main Warehouse',0,0);
INSERT INTO icitems (itemcode, refitemcode, itemdesc, pkngunit, packsize, wtpunit, brandcode, propcostrate, iscancel, inactive) VALUES
 ('IT001','R-001','Basin Mixer','PCS',1,0,'B01',800,0,0),
 ('IT002','R-002','Wall Tile 30x60','BOX',4,0,'B02',1500,0,0),
 ('IT003','R-003','Floor Tile 60x60','SQM',8,1.44,'B02',1000,0,0);
INSERT INTO icitemrate (brancode, itemcode, whprice, staxpct, iscancel) VALUES (1,'IT001',1500,17,0),(1,'IT002',2500,17,0),(1,'IT003',1200,17,0);
INSERT INTO glmast (brancode, vochtype, vochno, vochdate, iscancel, entruser) VALUES (1,'PUR','00000001',CURDATE()-INTERVAL 60 DAY,0,'admin');
INSERT INTO ictran (brancode, vochtype, vochno, tranno, vochdate, locacode, itemcode, itemdesc, brandcode, baseunit, pkngunit, qty, costqty, costrate, costamnt, stcktran, drcrsign, drcrtype, trantype, iscancel) VALUES
 (1,'PUR','00000001',1,CURDATE()-INTERVAL 60 DAY,1,'IT001','Basin Mixer','B01','PCS','PCS',100,100,800,80000,1,1,'D','ITEMS',0),
 (1,'PUR','00000001',2,CURDATE()-INTERVAL 60 DAY,1,'IT002','Wall Tile 30x60','B02','BOX','BOX',200,200,1500,300000,1,1,'D','ITEMS',0),
 (1,'PUR','00000001',3,CURDATE()-INTERVAL 60 DAY,1,'IT003','Floor Tile 60x60','B02','SQM','SQM',500,500,1000,500000,1,1,'D','ITEMS',0);
INSERT INTO glmast (brancode, vochtype, vochno, vochdate, squoteno, corrcode, corrdesc, prtyname, address, telno, smsno, reference, spercode, sperdesc, creddays, duedate, cartcode, cartdesc, cartamnt, adjcode, adjdesc, adjamnt, plumbchgs, cardchgs, commamnt2, InvcAmnt, iscancel, remarks, entruser) VALUES
 (1,'SLS','00000001',CURDATE()-INTERVAL 40 DAY,NULL,'C001','Ahmed Traders','Ahmed Traders','45 Liberty Market, Lahore','03001234567','03001234567','Walk-in','SP01','Kamran Ali',30,DATE_FORMAT(CURDATE()-INTERVAL 10 DAY,'%Y%m%d'),'CART01','Cartage Income',200,'ADJ01','Rounding Adjustment',-5,0,0,0,25935,0,'First sale','admin'),
 (1,'CSL','00000001',CURDATE()-INTERVAL 20 DAY,NULL,'C002','Bilal Stores','Bilal Stores','7 Canal Road, Lahore','03219876543','03219876543','Walk-in','SP02','Sara Khan',15,DATE_FORMAT(CURDATE()-INTERVAL 5 DAY,'%Y%m%d'),NULL,NULL,0,NULL,NULL,0,0,0,0,1755,0,NULL,'admin'),
 (1,'SRT','00000001',CURDATE()-INTERVAL 18 DAY,'00000001','C002','Bilal Stores','Bilal Stores','7 Canal Road, Lahore','03219876543','03219876543','Walk-in','SP02','Sara Khan',0,DATE_FORMAT(CURDATE()-INTERVAL 18 DAY,'%Y%m%d'),NULL,NULL,0,NULL,NULL,0,0,0,0,1755,0,NULL,'admin');
INSERT INTO glmast (brancode, vochtype, vochno, vochdate, corrcode, prtyname, telno, reference, InvcAmnt, iscancel, entruser) VALUES (1,'SQT','00000001',CURDATE()-INTERVAL 3 DAY,'C002','Bilal Stores','03219876543','Walk-in',5799,0,'admin');
INSERT INTO ictran (brancode, vochtype, vochno, tranno, vochdate, locacode, itemcode, itemdesc, brandcode, baseunit, pkngunit, qty, qtyc, qtyp, rate, amount, discpct, discamnt, staxpct, staxamnt, amtbcomm2, commamnt2, netamnt, commpct, commamnt, stcktran, costqty, costrate, costamnt, drcrtype, drcrsign, drqty, dramount, crqty, cramount, sign, trantype, iscancel) VALUES
 (1,'SLS','00000001',1,CURDATE()-INTERVAL 40 DAY,1,'IT001','Basin Mixer','B01','PCS','PCS',2,0,2,1500,3000,0,0,17,510,3510,0,3510,2,70.2,1,2,800,1600,'C',-1,0,0,2,3510,0,'ITEMS',0),
 (1,'SLS','00000001',2,CURDATE()-INTERVAL 40 DAY,1,'IT002','Wall Tile 30x60','B02','BOX','BOX',8,2,0,2500,20000,5,1000,17,3230,22230,0,22230,3,666.9,1,8,1500,12000,'C',-1,0,0,8,22230,0,'ITEMS',0),
 (1,'CSL','00000001',1,CURDATE()-INTERVAL 20 DAY,1,'IT001','Basin Mixer','B01','PCS','PCS',1,0,1,1500,1500,0,0,17,255,1755,0,1755,1.5,26.33,1,1,800,800,'C',-1,0,0,1,1755,0,'ITEMS',0),
 (1,'SRT','00000001',1,CURDATE()-INTERVAL 18 DAY,1,'IT001','Basin Mixer','B01','PCS','PCS',1,0,1,1500,1500,0,0,17,255,1755,0,1755,1.5,26.33,1,1,800,800,'D',1,1,1755,0,0,0,'ITEMS',0);
INSERT INTO ictran (brancode, vochtype, vochno, tranno, vochdate, locacode, itemcode, itemdesc, brandcode, baseunit, pkngunit, qty, qtyc, qtyp, rate, amount, discpct, discamnt, staxpct, staxamnt, amtbcomm2, commamnt2, netamnt, stcktran, drcrsign, sign, trantype, iscancel) VALUES
 (1,'SQT','00000001',1,CURDATE()-INTERVAL 3 DAY,1,'IT001','Basin Mixer','B01','PCS','PCS',1,0,1,1500,1500,0,0,17,255,1755,0,1755,0,0,0,'ITEMS',0),
 (1,'SQT','00000001',2,CURDATE()-INTERVAL 3 DAY,1,'IT003','Floor Tile 60x60','B02','SQM','SQM',2.88,2,0,1200,3456,0,0,17,588,4044,0,4044,0,0,0,'ITEMS',0);
INSERT INTO wmstran (brancode, vochtype, vochno, tranno, vochdate, locacode, itemcode, itemdesc, qty, rate, amount, discamnt, staxamnt, netamnt, iscancel) VALUES
 (1,'SLS','00000001',1,CURDATE()-INTERVAL 40 DAY,1,'IT001','Basin Mixer',2,1500,3000,0,510,3510,0);
INSERT INTO gltran (brancode, vochtype, vochno, tranno, vochdate, acctcode, acctdesc, dramount, cramount, iscancel) VALUES
 (1,'SLS','00000001',1,CURDATE()-INTERVAL 40 DAY,'C001','Ahmed Traders',25935,0,0),
 (1,'SLS','00000001',2,CURDATE()-INTERVAL 40 DAY,'CART01','Cartage Income',0,200,0),
 (1,'SLS','00000001',3,CURDATE()-INTERVAL 40 DAY,'ADJ01','Rounding Adjustment',5,0,0),
 (1,'SLS','00000001',4,CURDATE()-INTERVAL 40 DAY,'STX01','Sales Tax Payable',0,3740,0),
 (1,'SLS','00000001',5,CURDATE()-INTERVAL 40 DAY,'SAL01','Sales',0,22000,0),
 (1,'CSL','00000001',1,CURDATE()-INTERVAL 20 DAY,'C002','Bilal Stores',1755,0,0),
 (1,'CSL','00000001',2,CURDATE()-INTERVAL 20 DAY,'STX01','Sales Tax Payable',0,255,0),
 (1,'CSL','00000001',3,CURDATE()-INTERVAL 20 DAY,'SAL01','Sales',0,1500,0),
 (1,'SRT','00000001',1,CURDATE()-INTERVAL 18 DAY,'C002','Bilal Stores',0,1755,0),
 (1,'SRT','00000001',2,CURDATE()-INTERVAL 18 DAY,'STX01','Sales Tax Payable',255,0,0),
 (1,'SRT','00000001',3,CURDATE()-INTERVAL 18 DAY,'SAL01','Sales',1500,0,0);
INSERT INTO oemast (brancode, doctype, docno, docdate, corrcode, refbrancode, refdoctype, refdocno, tcollamnt, collcash, collcheq, collcard, collonline, drcrsign, iscancel) VALUES
 (1,'CRV','00000001',CURDATE()-INTERVAL 39 DAY,'C001',1,'SLS','00000001',10000,10000,0,0,0,-1,0),
 (1,'CPV','00000001',CURDATE()-INTERVAL 17 DAY,'C002',1,'SRT','00000001',1755,1755,0,0,0,-1,0);
