-- Modello del database del menu (mMenu.Menu_CreateDB lo copia per il sistema): una riga per voce
-- in uso dell'albero menu del programma; pos e' il byte del padre della voce nel .prg
CREATE TABLE menu (id INTEGER, idp INTEGER, pos INTEGER, txt VARCHAR(255));
