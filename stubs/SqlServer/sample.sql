-- Sample data for the SQL Server stand-in, loaded by ./run start: two stores and a supplier,
-- two tills, articles, receipts, purchase stats and retro slips, dated within the last month
-- (the period dialog's default).
INSERT INTO dbo."FournMag" ("id", "type", "raison_sociale") VALUES
  (1, 2, 'Magasin Nord'), (2, 2, 'Magasin Sud'), (3, 1, 'Fournisseur Lin');
INSERT INTO dbo."Caisse" ("id", "idMag") VALUES (1, 1), (2, 2);

INSERT INTO dbo."Model" ("id", "nom", "idSCat", "idFourn", "idGri1", "visible", "poids", "volume", "PA", "PV") VALUES
  (1, 'Chemise Oxford', 1, 3, 1, 1, 0, 0, 15.00, 39.90),
  (2, 'Pantalon Chino', 1, 3, 1, 1, 0, 0, 22.50, 59.00);
INSERT INTO dbo."couleur" ("id", "nom") VALUES (1, 'Bleu'), (2, 'Blanc'), (3, 'Beige');
INSERT INTO dbo."Taille" ("id", "nom") VALUES (1, 'M'), (2, 'L'), (3, '40'), (4, 'L32');
INSERT INTO dbo."Article" ("id", "idMod", "idCoul", "idTail", "idLong", "dernierPA", "codeB_EAN", "visible") VALUES
  (1, 1, 1, 1, NULL, 15.00, '3760000000011', 1),
  (2, 1, 2, 2, NULL, 15.00, '3760000000028', 1),
  (3, 2, 3, 3, 4, 22.50, '3760000000035', 1);

INSERT INTO dbo."TypeRemise" ("id", "nom", "visible") VALUES (1, 'Soldes', 1), (2, 'Fidélité', 1);
INSERT INTO dbo."Ticket" ("id", "idCaisse", "idVendeur", "montant", "nomClient", "heure") VALUES
  (1, 1, 7, 93.00, 'Dupont', current_date - 5 + time '10:15'),
  (2, 2, 8, 79.80, NULL, current_date - 3 + time '16:40'),
  (3, 1, 7, 35.90, 'Martin', current_date - 2 + time '11:05');
INSERT INTO dbo."TicketLigne" ("idTicket", "idArticle", "pVente", "remise", "idTypeRemise", "TVA", "pAchat", "quantite") VALUES
  (1, 1, 39.90, NULL, NULL, 20.00, 15.00, 1),
  (1, 3, 59.00, 5.90, 1, 20.00, 22.50, 1),
  (2, 2, 39.90, 0, NULL, 20.00, 15.00, 2),
  (3, 1, 39.90, 4.00, 2, 20.00, 15.00, 1);
INSERT INTO dbo."TicketReglement" ("idTicket", "libelle", "idTypeRegl", "montant") VALUES
  (1, 'Carte bancaire', 2, 93.00), (2, 'Espèces', 1, 79.80), (3, 'Carte bancaire', 2, 20.00), (3, 'Espèces', 1, 15.90);

INSERT INTO dbo."StatAchat" ("idMag", "idArt", "idMod", "idCoul", "idTail", "idLong", "date", "prixAchat", "prixVente", "quantite") VALUES
  (1, 1, 1, 1, 1, NULL, current_date - 12, 15.00, 39.90, 10),
  (2, 3, 2, 3, 3, 4, current_date - 11, 22.50, 59.00, 6);

-- Retro slips of types 3 to 6 between the two stores and the supplier; slip 5 is tempo and slip 6
-- a delivery (type 1): neither is exported.
INSERT INTO dbo."LivraisonRetour" ("id", "type", "idMag", "idFourn", "numero", "dateLivr", "pointe", "tempo") VALUES
  (1, 3, 1, 2, 'R0001', current_date - 10, 1, 0),
  (2, 5, 1, 2, 'R0002', current_date - 8, NULL, 0),
  (3, 4, 2, 3, 'R0003', current_date - 6, 0, 0),
  (4, 6, 2, 1, 'R0004', current_date - 4, 1, 0),
  (5, 3, 1, 2, 'R0005', current_date - 2, NULL, 1),
  (6, 1, 1, 3, 'L0006', current_date - 9, 1, 0);
INSERT INTO dbo."LigneLivr" ("idLivr", "idArt", "quantite", "prixAchat", "prixVente") VALUES
  (1, 1, 4, 15.00, 39.90), (1, 2, 2, 15.00, 39.90),
  (2, 3, 3, 22.50, 59.00),
  (3, 2, 1, 15.00, 39.90),
  (4, 1, 5, 15.00, 39.90), (4, 3, 1, 22.50, 59.00),
  (5, 1, 1, 15.00, 39.90),
  (6, 1, 20, 15.00, 39.90);
INSERT INTO dbo."Log" ("idMag", "lieu", "date", "operation", "idInterne", "typeOp") VALUES
  (1, 'M', current_date - 9 + time '09:00', 'Pointage du bon R0001', 1, 1),
  (1, 'M', current_date - 7 + time '09:30', 'Pointage du bon R0001', 1, 1),
  (2, 'M', current_date - 3 + time '14:00', 'Pointage du bon R0004', 4, 1),
  (1, 'M', current_date - 1 + time '08:00', 'Modification du bon R0002', 2, 1);
