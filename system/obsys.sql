-- Database modello obsys.mdb (SQLite): sqlite3 app/system/obsys.mdb < system/obsys.sql
-- Al primo avvio viene copiato in archive/obmain.mdb; mMain.AllineaDati allinea il principale a questo.
BEGIN;
-- Flag di allineamento: AllineaDati lo porta a 1 a fine lavoro
CREATE TABLE opt (upg SMALLINT);
INSERT INTO opt VALUES (0);
-- Testi della lingua in uso (LanguageImport li copia da txtsys)
CREATE TABLE txt (id INTEGER, txt VARCHAR(255));
-- Anagrafiche
CREATE TABLE impianti (id INTEGER, name VARCHAR(255), idr INTEGER, del SMALLINT, p1 VARCHAR(255), p2 VARCHAR(255), p3 VARCHAR(255), p4 VARCHAR(255));
-- id 0: i prg in archive/pnl danno Val("pnl") = 0 come id impianto
INSERT INTO impianti VALUES (0,'',0,0,'','','',''),(1,'',0,0,'','','','');
CREATE TABLE rubrica (id INTEGER, name VARCHAR(255), lvl VARCHAR(255), del SMALLINT, to0 VARCHAR(255), gsm VARCHAR(255), email VARCHAR(255));
CREATE TABLE att (id INTEGER, del SMALLINT, dt0 VARCHAR(255), p0 SMALLINT, p1 SMALLINT, p2 SMALLINT, p3 SMALLINT, p4 SMALLINT, p5 SMALLINT, p6 SMALLINT, p7 SMALLINT);
CREATE TABLE rec (id INTEGER, status SMALLINT);
CREATE TABLE mdm (id INTEGER, txt VARCHAR(255));
CREATE TABLE eolgroup (id INTEGER, txt VARCHAR(255));
CREATE TABLE rpt (id INTEGER, ideolgroup INTEGER, idr INTEGER, idI INTEGER);
-- Centrali
CREATE TABLE pnl_serie (id INTEGER, txt VARCHAR(255), cpy VARCHAR(255), cvt SMALLINT);
INSERT INTO pnl_serie VALUES (1,'AX','AX',0);
CREATE TABLE pnl (id INTEGER, txt VARCHAR(255), serie INTEGER, sz INTEGER, mw SMALLINT, cpy VARCHAR(255), fw SMALLINT, chkv SMALLINT, chkvv SMALLINT);
INSERT INTO pnl VALUES (41,'AX41',1,1024,0,'AX',0,0,0);
-- Oggetti (righe della centrale 41 aggiunte a parte)
CREATE TABLE img (id INTEGER, img VARCHAR(255), cpy VARCHAR(255));
CREATE TABLE obj (id INTEGER, obj VARCHAR(255), ord INTEGER, txt VARCHAR(255), lng1 INTEGER, img1 INTEGER);
CREATE TABLE pnl_obj (id INTEGER, pnl INTEGER, obj VARCHAR(255), maxi INTEGER, tbl INTEGER, nb INTEGER, sb INTEGER, sb_2 INTEGER, offset INTEGER, ob SMALLINT);
CREATE TABLE obj_cmd (id INTEGER, obj VARCHAR(255), obj_ord INTEGER, cmd INTEGER, txt VARCHAR(255));
CREATE TABLE pnl_cmd (id INTEGER, pnl INTEGER, obj VARCHAR(255), cmd INTEGER, ob SMALLINT);
CREATE TABLE obj_sts (id INTEGER, obj VARCHAR(255), obj_ord INTEGER, txt VARCHAR(255));
CREATE TABLE obj_map (id INTEGER, obj VARCHAR(255), obj_ord INTEGER, txt VARCHAR(255));
CREATE TABLE obj_sty (id INTEGER, obj VARCHAR(255), cpy VARCHAR(255));
-- senza id: AllineaDati copia tutte le colonne tranne id
CREATE TABLE obj_sty_sts (sty INTEGER, sts INTEGER, img VARCHAR(255));
CREATE TABLE tbl (id INTEGER, idp INTEGER, lng INTEGER, txt VARCHAR(255));
CREATE TABLE tblcalc (id INTEGER, idp INTEGER);
-- Eventi
CREATE TABLE eol (id INTEGER, cat INTEGER, prot INTEGER, obj VARCHAR(255), ob SMALLINT, code_att VARCHAR(255), txt VARCHAR(255));
CREATE TABLE eol_cat (id INTEGER, txt VARCHAR(255), backcolor VARCHAR(255), forecolor VARCHAR(255));
INSERT INTO eol_cat VALUES (1,'Allarmi','#E5373F','#FFFFFF'),(2,'Tecnici','#FFA500','#000000'),(3,'ON/OFF','#1E90FF','#FFFFFF'),
(4,'Autotest','#808080','#FFFFFF'),(5,'Vari','#FFFFFF','#000000'),(6,'Codici','#008000','#FFFFFF'),(7,'Ripristini','#ADD8E6','#000000');
CREATE TABLE eol_pro (id INTEGER, txt VARCHAR(255));
INSERT INTO eol_pro VALUES (0,'Task'),(1,'Log'),(4,'SMS');
-- Tutti i testi in italiano e inglese
CREATE TABLE txtsys (id INTEGER PRIMARY KEY, it VARCHAR(255), en VARCHAR(255));
INSERT INTO txtsys VALUES
(3,'Password','Password'),
(4,'OK','OK'),
(5,'Annulla','Cancel'),
(6,'Informazioni su','About'),
(9,'Attenzione: questo programma è protetto dalle leggi sul diritto d''autore.','Warning: this program is protected by copyright law.'),
(12,'File','File'),
(14,'Connessione su USB','USB connection'),
(21,'Trova successivo','Find next'),
(23,'Nuovo','New'),
(24,'Modifica','Edit'),
(25,'Copia','Copy'),
(26,'Elimina','Delete'),
(29,'Trova','Find'),
(30,'Visualizza','View'),
(40,'Chiudi','Close'),
(45,'Files di programmazione','Programming files'),
(47,'Analisi di sistema (*.pr_)','System analysis (*.pr_)'),
(49,'Dimensione','Size'),
(50,'Ultima modifica','Last modified'),
(62,'Crea copia','Create copy'),
(63,'Nome utente','User name'),
(69,'Rinomina','Rename'),
(70,'Centrale','Control panel'),
(71,'Albero di programmazione','Programming tree'),
(72,'Pannello interattivo','Interactive panel'),
(100,'Sistema','System'),
(105,'Porta COM','COM port'),
(119,'Salva','Save'),
(124,'Incolla','Paste'),
(154,'Ingressi','Inputs'),
(197,'Utente','User'),
(333,'Riavvio','Restart'),
(428,'Interrompi operazione','Stop operation'),
(507,'Avvia connessione','Start connection'),
(508,'Chiama centrale per telegestione','Call control panel for remote management'),
(509,'Interrompi connessione','Stop connection'),
(511,'Chiama centrale per scarico della memoria','Call control panel to download the memory'),
(512,'Invia programmazione','Send programming'),
(513,'Invia programmazione (no codici)','Send programming (no codes)'),
(514,'Ricevi programmazione','Receive programming'),
(515,'Scarica memoria eventi','Download event memory'),
(516,'Attendi chiamata','Wait for call'),
(517,'Imposta data/ora','Set date/time'),
(536,'Attiva','Activate'),
(537,'Disattiva','Deactivate'),
(625,'Avvia','Start'),
(626,'Interrompi','Stop'),
(652,'Verifica versione fw','Checking firmware version'),
(663,'Elimina tutto','Delete all'),
(694,'Filtra','Filter'),
(718,'Disconnettersi dalla centrale?','Disconnect from the control panel?'),
(723,'Salvare le modifiche?','Save the changes?'),
(725,'Eliminare gli elementi selezionati?','Delete the selected items?'),
(726,'Nome utente o password errati','Wrong user name or password'),
(727,'Il file non esiste','The file does not exist'),
(728,'Applicare a tutte le celle selezionate?','Apply to all selected cells?'),
(730,'Nessun elemento trovato','No item found'),
(732,'Connessione in corso...','Connecting...'),
(733,'Connessione stabilita','Connected'),
(734,'Timeout...','Timeout...'),
(739,'Connessione fallita','Connection failed'),
(740,'Connessione interrotta','Connection lost'),
(741,'Riconoscimento codice in corso...','Checking code...'),
(742,'Codice riconosciuto','Code recognised'),
(743,'Codice non riconosciuto','Code not recognised'),
(751,'Dati non validi','Invalid data'),
(752,'Variazioni di stato','Status changes'),
(754,'Ricevuta programmazione termostato','Thermostat programming received'),
(755,'Ricevuto evento','Event received'),
(756,'Ricevuto valore analogico','Analogue value received'),
(757,'Download programmazione in corso...','Downloading programming...'),
(758,'Ricevuto blocco di programmazione','Programming block received'),
(759,'Download memoria eventi in corso...','Downloading event memory...'),
(760,'Download memoria eventi completato','Event memory download completed'),
(761,'Invio programmazione in corso...','Sending programming...'),
(763,'Trasferimento programmazione completato','Programming transfer completed'),
(784,'Interrompi invio programmazione','Stop sending programming'),
(786,'Interrompi ricezione prg','Stop receiving programming'),
(788,'Stop memoria','Stop memory'),
(816,'Il file appartiene a una centrale non gestita da questo programma','The file belongs to a control panel this program does not handle'),
(845,'Richiesta di chiusura','Close requested'),
(879,'Aggiornamento in corso','Updating'),
(909,'Inviato comando','Command sent'),
(1204,'Apri','Open'),
(1236,'Invia blocco programmazione','Send programming block'),
(1237,'Ricevi blocco programmazione','Receive programming block'),
(1271,'Non connesso','Not connected'),
(1290,'Indietro','Back'),
(1331,'Elenco impianti','System list'),
(1366,'Allineamento dati tabella','Aligning table data'),
(1373,'Importazione testi...','Importing texts...'),
(1390,'Memorie eventi (*.mem)','Event memories (*.mem)'),
(1445,'GESTIONE RISORSE','RESOURCE MANAGEMENT'),
(1454,'Associazioni funzione','Function associations'),
(1738,'Programmazione','Programming'),
(1747,'Seleziona tutti','Select all'),
(1748,'Deseleziona tutti','Deselect all'),
(1755,'Programmazione predefinita','Default programming'),
(1768,'Dettagli','Details'),
(1775,'Seleziona elementi','Select items'),
(1776,'Altri documenti (*.*)','Other documents (*.*)'),
(1777,'Pannello','Panel'),
(1778,'Log di comunicazione','Communication log'),
(1782,'Inviare la programmazione alla centrale?','Send the programming to the control panel?'),
(1832,'Ricevuto stato 1','Status 1 received'),
(1833,'Ricevuto stato 2','Status 2 received'),
(1834,'Ricevuto stato','Status received'),
(1934,'Ricezione interrotta','Reception stopped'),
(1935,'Invio programmazione interrotto','Programming send stopped'),
(1965,'Invio file xml interrotto','XML file send stopped'),
(1971,'Simula codice utente su tastiera','Simulate user code on keypad'),
(1972,'Simula codice utente su lettore di prossimità','Simulate user code on proximity reader'),
(1973,'Test comunicazione (autotest)','Communication test (self-test)'),
(1974,'Comandi di test','Test commands'),
(1995,'Invio file audio completato','Audio file send completed'),
(1996,'Invio file audio interrotto','Audio file send stopped'),
(1997,'Download file audio completato','Audio file download completed'),
(1998,'Download file audio interrotto','Audio file download stopped'),
(1999,'Invio file audio in corso...','Sending audio file...'),
(2010,'Download file audio in corso...','Downloading audio file...'),
(2027,'Walk test','Walk test'),
(2028,'Stop walk test','Stop walk test'),
(2044,'Manuale non trovato','Manual not found'),
(2050,'Reset a default','Reset to default'),
(2057,'Avvio ricezione','Receiving started'),
(2071,'Dispositivi di campo','Field devices'),
(2093,'Visualizza solo elementi programmati','Show programmed items only'),
(2096,'Il file di programmazione appartiene a un''altra centrale','The programming file belongs to another control panel'),
(2386,'Verifica modello centrale','Checking control panel model'),
(2387,'Invio FW completato','Firmware send completed'),
(2388,'Invio FW interrotto','Firmware send stopped'),
(2389,'Invio FW in corso...','Sending firmware...'),
(2390,'Comunicazione','Communication'),
(2395,'Modello centrale non corretto','Wrong control panel model'),
(2396,'Modello o versione della centrale non corretti','Wrong control panel model or version'),
(2417,'Invio file xml completato','XML file send completed'),
(2418,'Invio file xml in corso...','Sending XML file...'),
(2419,'Autenticazione SSL fallita','SSL authentication failed'),
(2420,'Verifica del certificato server','Checking server certificate'),
(2484,'Escludi','Bypass'),
(2485,'Includi','Include'),
(2966,'Ripetuto comando','Command repeated'),
(2967,'Ripetuto comando','Command repeated'),
(2968,'Ripetuto comando','Command repeated'),
(2969,'Ripetuto comando','Command repeated'),
(2970,'Avvio comunicazione','Communication started'),
(2997,'Ripristino di emergenza','Emergency recovery'),
(2998,'Per il ripristino di emergenza di una centrale seguire i passi sottoindicati','To recover a control panel in an emergency, follow the steps below'),
(2999,'Predisporre la centrale per l''aggiornamento','Set the control panel up for the update'),
(3025,'Versione','Version'),
(3035,'Collegare la centrale al PC con il cavo USB','Connect the control panel to the PC with the USB cable'),
(3036,'Scegliere il file del firmware e premere Avvia','Choose the firmware file and press Start'),
(3042,'N° elementi','No. of items'),
(3043,'Pulisci monitor','Clear monitor'),
(3054,'Comando non disponibile','Command not available'),
(3100,'non esiste','does not exist'),
(3128,'Acquisisci telecomando','Learn remote control'),
(3130,'Esiste già un file con questo nome','A file with this name already exists'),
(9001,'Lingua','Language'),
(9002,'Scegli la lingua','Choose the language'),
(9003,'OK','OK'),
(9004,'Italiano','Italiano'),
(9005,'English','English');
COMMIT;
INSERT INTO txtsys VALUES (9100,'Esci','Exit'),(9101,'Barre strumenti unite','Merged toolbars'),(9102,'Dimensione icone','Icon size');
INSERT INTO txtsys VALUES (9010,'Versione dimostrativa: collegamento alla centrale non disponibile','Demo version: the link to the panel is not available');
-- Centrale 41: nomi di zone e aree nel programma (editor del programma)
INSERT INTO pnl_obj VALUES (4101,41,'ZO',8,0,8,32,0,8,0),(4102,41,'AR',4,0,8,160,0,16,0);
INSERT INTO txtsys VALUES (9200,'Centrale','Control panel'),(9201,'Generale','General'),(9202,'Nome centrale','Panel name'),
(9203,'Codice installatore','Installer code'),(9204,'Cifre codice','Code digits'),(9205,'Colore LED','LED colour'),
(9206,'Opzioni','Options'),(9207,'Cicalino','Buzzer'),(9208,'Base tempi','Time base'),(9209,'Versione','Version'),
(9210,'Modo test','Test mode'),(9211,'Zone','Zones'),(9212,'Zona','Zone'),(9213,'Nome','Name'),(9214,'Tipo','Type'),
(9215,'Bilanciamento','Balance'),(9216,'24h','24h'),(9217,'Esclusa','Bypassed'),(9218,'Ingresso (s)','Entry (s)'),
(9219,'Aree','Areas'),(9220,'Area','Area'),(9221,'Abilitata','Enabled'),(9222,'Logica','Logic'),(9223,'Tempi','Times'),
(9224,'Unità','Unit'),(9225,'Sirena','Siren'),(9226,'Preallarme','Pre-alarm'),(9227,'Uscite','Outputs'),
(9228,'Uscita','Output'),(9229,'Polarità','Polarity'),(9230,'Durata','Duration'),(9231,'Non usata','Unused'),
(9232,'Istantanea','Instant'),(9233,'Ritardata','Delayed');
-- Eventi della centrale 41 (codice = eol.id; il dettaglio di 10/11 e' il numero della zona, famiglia ZO)
INSERT INTO eol VALUES (1,5,1,'',1,'','Accensione centrale'),(2,5,1,'',1,'','Programmazione modificata'),
(3,5,1,'',1,'','Orologio impostato'),(4,6,1,'',1,'','Codice operatore riconosciuto'),(5,5,1,'',1,'','Comando da PC'),
(6,5,1,'',1,'','Firmware ricevuto'),(7,5,1,'',1,'','Parametri modificati'),(10,1,1,'ZO',1,'','Allarme zona'),
(11,7,1,'ZO',1,'','Ripristino zona');
INSERT INTO txtsys VALUES (9300,'Memoria eventi','Event memory'),(9301,'Data e ora','Date and time'),(9302,'Evento','Event'),
(9303,'Aggiorna','Refresh');
-- Centrale 41: famiglie delle liste oggetti (pnl_obj ob=1) e dei box radio; i pulsanti dei box (65xx, 66xx) hanno ob=0
UPDATE pnl_obj SET ob=1 WHERE id IN (4101,4102);
INSERT INTO obj VALUES (16,'CE',1,'Centrale',9200,0),(1,'ZO',2,'Zone',9212,0),(2,'US',3,'Uscite',9228,0),(15,'UT',4,'Utenti',9239,0),
(3,'AR',5,'Aree',9220,0),(65,'FAL',6,'Rilevatori radio',9240,0),(66,'FAC',7,'Attuatori radio',9241,0),
(6501,'Al_',0,'',0,1),(6502,'AlStr_',0,'',0,0),(6503,'AlBat_',0,'',0,2),(6504,'AlSig_',0,'',0,3),(6505,'AlTmp_',0,'',0,4),(6506,'AlCmd_',0,'',0,5),
(6601,'Ac_',0,'',0,1),(6602,'ACStr_',0,'',0,0),(6603,'AcBat_',0,'',0,2),(6604,'AcSig_',0,'',0,3),(6605,'AcTmp_',0,'',0,4),(6606,'AcCmd_',0,'',0,5),(6607,'AcOut_',0,'',0,6);
INSERT INTO img VALUES (1,'rb_stat.png','AX'),(2,'rb_bat.png','AX'),(3,'rb_sig.png','AX'),(4,'rb_tmp.png','AX'),(5,'rb_cmd.png','AX'),(6,'rb_out.png','AX');
INSERT INTO pnl_obj VALUES (4103,41,'CE',1,0,16,2,0,0,1),(4104,41,'US',2,0,0,0,0,0,1),(4105,41,'UT',4,0,8,224,0,8,1),
(4106,41,'FAL',4,0,8,256,0,8,1),(4107,41,'FAC',2,0,8,296,0,8,1),(4108,41,'Al_',4,0,0,0,0,0,0),(4109,41,'AlCmd_',4,0,0,0,0,0,0),
(4110,41,'Ac_',2,0,0,0,0,0,0),(4111,41,'AcCmd_',2,0,0,0,0,0,0),(4112,41,'AcOut_',2,0,0,0,0,0,0);
INSERT INTO obj_cmd VALUES (1,'ZO',1,20,'Escludi'),(2,'ZO',2,21,'Includi'),(3,'AR',1,22,'Inserisci'),(4,'AR',2,23,'Disinserisci'),
(5,'US',1,24,'Attiva'),(6,'US',2,25,'Disattiva');
INSERT INTO pnl_cmd VALUES (1,41,'ZO',1,1),(2,41,'ZO',2,1),(3,41,'AR',3,1),(4,41,'AR',4,1),(5,41,'US',5,1),(6,41,'US',6,1);
INSERT INTO txtsys VALUES (9234,'Menu tastiera','Keypad menu'),(9235,'Voce','Item'),(9236,'Azione','Action'),(9237,'Numero','Number'),
(9238,'Con codice','Code required'),(9239,'Utente','User'),(9240,'Rilevatore radio','Radio detector'),(9241,'Attuatore radio','Radio actuator'),
(9242,'Sottomenu','Submenu'),(9243,'Inserisci area','Arm area'),(9244,'Disinserisci area','Disarm area'),(9245,'Attiva uscita','Output on');
-- Stato delle famiglie della centrale 41 (mObj): una riga obj_map per stato, txt "41:<byte di Stato> lv:<1 rosso, 2 giallo>",
-- un bit per elemento (vince lo stato piu' alto); obj_sts il testo (id txtsys) di ogni stato (0: nessun bit), obj_sty_sts l'immagine
INSERT INTO obj_map VALUES (1,'CE',1,'41:0 lv:1'),(2,'ZO',1,'41:2 lv:2'),(3,'ZO',2,'41:3 lv:1'),(4,'US',1,'41:4'),(5,'AR',1,'41:5'),
(6,'AR',2,'41:6 lv:1'),(7,'FAL',1,'41:8 lv:2'),(8,'FAL',2,'41:9 lv:1'),(9,'Al_',1,'41:8 lv:2'),(10,'Al_',2,'41:9 lv:1'),
(11,'FAC',1,'41:12 lv:2'),(12,'Ac_',1,'41:12 lv:2'),(13,'AcOut_',1,'41:13');
INSERT INTO obj_sts VALUES (1,'CE',0,'9260'),(2,'CE',1,'9261'),(3,'ZO',0,'9260'),(4,'ZO',1,'9262'),(5,'ZO',2,'9261'),(6,'US',0,'537'),
(7,'US',1,'536'),(8,'AR',0,'9263'),(9,'AR',1,'9264'),(10,'AR',2,'9261'),(11,'UT',0,'9260'),(12,'FAL',0,'9260'),(13,'FAL',1,'9262'),
(14,'FAL',2,'9261'),(15,'Al_',0,'9260'),(16,'Al_',1,'9262'),(17,'Al_',2,'9261'),(18,'FAC',0,'9260'),(19,'FAC',1,'9262'),
(20,'Ac_',0,'9260'),(21,'Ac_',1,'9262'),(22,'AcOut_',0,'537'),(23,'AcOut_',1,'536');
INSERT INTO obj_sty VALUES (1,'','AX');
INSERT INTO obj_sty_sts SELECT 1, id, CASE txt WHEN '9261' THEN 'st_alm.png' WHEN '9262' THEN 'st_exc.png' WHEN '536' THEN 'st_on.png'
 WHEN '9264' THEN 'st_on.png' ELSE 'st_ok.png' END FROM obj_sts;
-- comandi: tacita (uno per la centrale), inverti un'uscita (per numero); telecomandi (83) con i nomi degli utenti; messaggi vocali (52)
INSERT INTO obj_cmd VALUES (7,'CE',1,26,'Tacita allarmi'),(8,'US',3,9,'Inverti');
INSERT INTO pnl_cmd VALUES (7,41,'CE',7,1),(8,41,'US',8,1);
INSERT INTO obj VALUES (83,'TC',0,'Telecomandi',9265,0),(52,'VM',0,'Messaggi vocali',9266,0);
INSERT INTO pnl_obj VALUES (4120,41,'TC',4,0,8,224,0,8,0);
INSERT INTO eol VALUES (12,6,1,'TC',1,'','Telecomando acquisito');
INSERT INTO txtsys VALUES (9260,'Riposo','Rest'),(9261,'Allarme','Alarm'),(9262,'Escluso','Bypassed'),(9263,'Disinserita','Disarmed'),
(9264,'Inserita','Armed'),(9265,'Telecomando','Remote control'),(9266,'Messaggio vocale','Voice message');
