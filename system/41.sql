-- Database della centrale 41 (SQLite): sqlite3 app/system/41.mdb < system/41.sql
-- txt: testo di lng, che il primo avvio porta nella lingua scelta (mMain.AllineaDati).
-- Posizione di un valore nel .prg (struct, tbl, tblcalc): sb primo byte, nb byte (0: valore da tblcalc),
-- mb maschera (-1: un bit per indice), offset byte per indice ix, offset2 1: +(ix-1)\8, 2: +(ix-1) Mod 8,
-- offsetrip byte per indice del nodo ripetuto ixp
BEGIN;
-- view2: 0 nodo di trw1, 1 nodo di trw2, 2 riga/colonna di griglia, 3 riga di lista
-- type: 0 etichetta, 1 valore (tbl 0 numero, 2 testo, 1/3/5 codice, 14 colore), 2 interruttore (tbl: coppia di testi),
-- 3 scelta da tbl, 4 scelta da tbl che da' l'unita' ai type 5, 5 numero con l'unita' della cella type2 prima (0: 1)
CREATE TABLE struct (id INTEGER, idp INTEGER, ord INTEGER, lng INTEGER, txt VARCHAR(255), idh VARCHAR(255), img VARCHAR(255),
 view2 SMALLINT, del SMALLINT, adv SMALLINT, maxi INTEGER, type SMALLINT, type2 SMALLINT, tbl INTEGER,
 sb INTEGER, nb INTEGER, mb INTEGER, offset INTEGER, offset2 SMALLINT, offsetrip INTEGER,
 tblcalc INTEGER, tblcalc2 INTEGER, locked SMALLINT, width INTEGER, align SMALLINT, indent SMALLINT);
INSERT INTO struct (id,idp,ord,lng,txt,idh,img,view2,maxi,tblcalc2) VALUES
(1,0,1,9200,'Centrale',NULL,'pnl.png',0,0,NULL),
(2,1,1,9201,'Generale',NULL,'gen.png',0,0,NULL),
(3,1,2,9211,'Zone',NULL,'zone.png',0,0,NULL),
(4,1,3,9219,'Aree',NULL,'area.png',0,0,NULL),
(5,1,4,9227,'Uscite',NULL,'out.png',0,0,NULL),
(30,3,1,9212,'Zona','obj:ZO',NULL,2,8,10),
(40,4,1,9220,'Area','obj:AR','area.png',1,4,11),
(45,40,4,9223,'Tempi',NULL,'time.png',1,0,NULL),
(50,5,1,9228,'Uscita',NULL,NULL,2,2,NULL);
INSERT INTO struct (id,idp,ord,lng,txt,idh,view2,adv,type,type2,tbl,sb,nb,mb,offset,offset2,offsetrip,tblcalc,locked,width,align) VALUES
(20,2,1,9202,'Nome centrale',NULL,3,0,1,0,2,2,16,255,0,0,0,NULL,0,0,NULL),
(21,2,2,9203,'Codice installatore',NULL,3,0,1,0,3,18,6,255,0,0,0,NULL,0,0,NULL),
(22,2,3,9204,'Cifre codice',NULL,3,0,2,0,1,24,1,1,0,0,0,NULL,0,0,NULL),
(23,2,4,9205,'Colore LED',NULL,3,0,1,0,14,25,3,255,0,0,0,NULL,0,0,NULL),
(24,2,5,9206,'Opzioni',NULL,3,0,0,0,0,0,0,0,0,0,0,NULL,0,0,NULL),
(25,2,6,9207,'Cicalino',NULL,3,0,2,0,0,28,1,1,0,0,0,NULL,0,0,NULL),
(26,2,7,9208,'Base tempi',NULL,3,0,2,0,6,28,1,2,0,0,0,NULL,0,0,NULL),
(27,2,8,9209,'Versione',NULL,3,0,1,0,0,1,1,255,0,0,0,NULL,1,0,NULL),
(28,2,9,9210,'Modo test',NULL,3,1,2,0,0,28,1,4,0,0,0,NULL,0,0,NULL),
(31,30,1,9213,'Nome','refresh:grd',2,0,1,0,2,32,8,255,8,0,0,NULL,0,1500,NULL),
(32,30,2,9214,'Tipo','refresh:grd',2,0,3,0,20,96,1,255,1,0,0,NULL,0,0,NULL),
(33,30,3,9215,'Bilanciamento',NULL,2,0,2,0,8,104,1,1,1,0,0,NULL,0,0,2),
(34,30,4,9216,'24h',NULL,2,0,2,0,0,104,1,2,1,0,0,NULL,0,0,2),
(35,30,5,9217,'Esclusa',NULL,2,0,2,0,0,136,1,-1,0,1,0,NULL,0,0,2),
(36,30,6,9218,'Ingresso (s)',NULL,2,0,1,0,0,0,0,0,0,0,0,12,0,0,1),
(41,40,1,9213,'Nome','refresh:tw2',3,0,1,0,2,160,8,255,0,0,16,NULL,0,0,NULL),
(42,40,2,9221,'Abilitata','refresh:tw2',3,0,2,0,0,168,1,1,0,0,16,NULL,0,0,NULL),
(43,40,3,9222,'Logica',NULL,3,0,2,0,5,168,1,2,0,0,16,NULL,0,0,NULL),
(46,45,1,9224,'Unità',NULL,3,0,4,0,22,169,1,255,0,0,16,NULL,0,0,NULL),
(47,45,2,9225,'Sirena',NULL,3,0,5,0,0,170,1,255,0,0,16,NULL,0,0,NULL),
(48,45,3,9226,'Preallarme',NULL,3,1,5,2,0,171,1,255,0,0,16,NULL,0,0,NULL),
(51,50,1,9229,'Polarità',NULL,2,0,2,0,4,512,1,1,4,0,0,NULL,0,0,2),
(52,50,2,9224,'Unità',NULL,2,0,4,0,22,513,1,255,4,0,0,NULL,0,0,NULL),
(53,50,3,9230,'Durata',NULL,2,0,5,0,0,514,1,255,4,0,0,NULL,0,0,1);
UPDATE struct SET del=0, maxi=IFNULL(maxi,0), adv=IFNULL(adv,0), type=IFNULL(type,0), type2=IFNULL(type2,0), tbl=IFNULL(tbl,0), sb=IFNULL(sb,0),
 nb=IFNULL(nb,0), mb=IFNULL(mb,0), offset=IFNULL(offset,0), offset2=IFNULL(offset2,0), offsetrip=IFNULL(offsetrip,0),
 locked=IFNULL(locked,0), width=IFNULL(width,0);
-- byte del nodo ripetuto idp (indice del nodo) che Copia/Incolla e Reset copiano; nrip ripetizioni ogni offsetrip byte
CREATE TABLE structd (id INTEGER, idp INTEGER, copia SMALLINT, rip SMALLINT, nrip INTEGER, sb INTEGER, nb INTEGER,
 mb INTEGER, offset INTEGER, offset2 SMALLINT, offsetrip INTEGER);
INSERT INTO structd VALUES (1,40,1,1,0,160,16,255,16,0,0),(2,40,1,0,8,112,1,-1,0,0,1);
-- modifica di idp al valore ruleval1 (rule 1: diverso da ruleval1): ripid prende ripvalue
CREATE TABLE structR (id INTEGER, idp INTEGER, rule SMALLINT, ruleval1 VARCHAR(255), ripid INTEGER, ripvalue VARCHAR(255));
INSERT INTO structR VALUES (1,32,0,'0',34,'0');
-- scelte della tabella idp; maxi>0: le voci 1..maxi (nomi dell'oggetto obj) sono bit di una lista di spunta
CREATE TABLE tbl (id INTEGER, idp INTEGER, map INTEGER, lng INTEGER, txt VARCHAR(255), maxi INTEGER, obj VARCHAR(255),
 sb INTEGER, nb INTEGER, mb INTEGER, offset INTEGER, offset2 SMALLINT, offsetrip INTEGER);
INSERT INTO tbl VALUES (1,20,0,9231,'Non usata',0,'',0,0,0,0,0,0),(2,20,1,9232,'Istantanea',4,'AR',112,1,-1,0,1,1),
(3,20,2,9233,'Ritardata',4,'AR',112,1,-1,0,1,1),(4,22,0,0,'s',0,'',0,0,0,0,0,0),(5,22,1,0,'min',0,'',0,0,0,0,0,0);
-- formula idp: somma dei campi per mul; tblcalc2 di struct: vero (grigio) quando la somma e' 0
CREATE TABLE tblcalc (id INTEGER, idp INTEGER, sb INTEGER, nb INTEGER, mb INTEGER, offset INTEGER, offset2 SMALLINT, mul INTEGER);
INSERT INTO tblcalc VALUES (1,10,96,1,255,1,0,1),(2,11,168,1,1,16,0,1),(3,12,120,1,255,1,0,60),(4,12,128,1,255,1,0,1);
-- Albero menu (mMenu): idh "menu:60" fa del nodo 6 un albero menu. La riga 60 descrive le voci: maxi voci,
-- byte del padre a sb + (ix-1)*offset (0: voce libera), record di offset byte; le voci 1-4 sono le radici fisse
-- (senza griglia). Le righe figlie di 60 sono la griglia di ogni voce (offsetrip); refresh:tw2 e' il nome del nodo.
-- '[cdir XX txt]' (del=1, fuori dagli alberi): famiglia XX delle liste oggetti e dei box radio, maxi elementi,
-- nomi a sb + (ix-1)*offset (nb byte), tblcalc2: elemento non programmato quando la formula da' 0.
INSERT INTO struct VALUES
(6,1,5,9234,'Menu tastiera','menu:60','menu.png',0,0,0,0,0,0,0,0,0,0,0,0,0,NULL,NULL,0,0,NULL,NULL),
(60,6,1,9235,'Voce',NULL,NULL,1,0,0,16,0,0,0,640,1,255,16,0,0,NULL,NULL,0,0,NULL,NULL),
(61,60,1,9213,'Nome','refresh:tw2',NULL,3,0,0,0,1,0,2,641,12,255,0,0,16,NULL,NULL,0,0,NULL,NULL),
(62,60,2,9236,'Azione',NULL,NULL,3,0,0,0,3,0,24,653,1,255,0,0,16,NULL,NULL,0,0,NULL,NULL),
(63,60,3,9237,'Numero',NULL,NULL,3,0,0,0,1,0,0,654,1,255,0,0,16,NULL,NULL,0,0,NULL,NULL),
(64,60,4,9238,'Con codice',NULL,NULL,3,0,0,0,2,0,0,655,1,1,0,0,16,NULL,NULL,0,0,NULL,NULL),
(70,-1,1,NULL,'[cdir CE txt]','[cdir CE txt]',NULL,-1,1,0,1,0,0,0,2,16,255,0,0,0,NULL,NULL,0,0,NULL,NULL),
(71,-1,2,NULL,'[cdir ZO txt]','[cdir ZO txt]',NULL,-1,1,0,8,0,0,0,32,8,255,8,0,0,NULL,10,0,0,NULL,NULL),
(72,-1,3,NULL,'[cdir US txt]','[cdir US txt]',NULL,-1,1,0,2,0,0,0,0,0,0,0,0,0,NULL,NULL,0,0,NULL,NULL),
(73,-1,4,NULL,'[cdir UT txt]','[cdir UT txt]',NULL,-1,1,0,4,0,0,0,224,8,255,8,0,0,NULL,NULL,0,0,NULL,NULL),
(74,-1,5,NULL,'[cdir AR txt]','[cdir AR txt]',NULL,-1,1,0,4,0,0,0,160,8,255,16,0,0,NULL,11,0,0,NULL,NULL),
(75,-1,6,NULL,'[cdir FAL txt]','[cdir FAL txt]',NULL,-1,1,0,4,0,0,0,256,8,255,8,0,0,NULL,13,0,0,NULL,NULL),
(76,-1,7,NULL,'[cdir FAC txt]','[cdir FAC txt]',NULL,-1,1,0,2,0,0,0,296,8,255,8,0,0,NULL,14,0,0,NULL,NULL);
INSERT INTO tbl VALUES (6,24,0,9242,'Sottomenu',0,'',0,0,0,0,0,0),(7,24,1,9243,'Inserisci area',0,'',0,0,0,0,0,0),
(8,24,2,9244,'Disinserisci area',0,'',0,0,0,0,0,0),(9,24,3,9245,'Attiva uscita',0,'',0,0,0,0,0,0);
-- dispositivi radio programmati: tipo diverso da 0
INSERT INTO tblcalc VALUES (5,13,288,1,255,1,0,1),(6,14,312,1,255,1,0,1);
COMMIT;
-- blocco di parametri di Generale (invio e ricezione dal menu di trw1); messaggio vocale (audio:VM) di ogni uscita
INSERT INTO structd VALUES (3,2,0,1,0,2,27,255,0,0,0);
INSERT INTO struct VALUES (54,50,4,9266,'Messaggio','audio:VM',NULL,2,0,0,0,0,0,0,0,0,0,0,0,0,NULL,NULL,0,0,NULL,NULL);
