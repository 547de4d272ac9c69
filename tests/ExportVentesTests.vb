Imports System.IO
Imports extExportData
Imports Xunit

Public Class ExportVentesTests

  <Fact>
  Public Sub WritesTheReceiptsAndTheirPaymentsWithTheirTillsStore()
    ' Till 1 belongs to store 1 and till 2 to store 2; ticket 22 and its payment fall in April and
    ' are left out.
    TestHost.Prepare(TestHost.Stores &
      "INSERT INTO dbo.""Caisse"" VALUES (1, 1), (2, 2);
       INSERT INTO dbo.""Ticket"" (""id"", ""idCaisse"", ""idVendeur"", ""montant"", ""nomClient"", ""heure"") VALUES
         (20, 1, 7, 125.50, 'Dupont', '2026-03-05 10:15'), (21, 2, 8, 75, NULL, '2026-03-06 15:30'), (22, 1, 7, 25, 'Hors', '2026-04-01 09:00');
       INSERT INTO dbo.""TicketReglement"" (""idTicket"", ""libelle"", ""idTypeRegl"", ""montant"") VALUES
         (20, 'Carte', 2, 100), (20, 'Espèces', 1, 25.50), (21, 'Chèque', 3, 75), (22, 'Carte', 2, 25);")

    Dim shown = TestHost.RunExport(AddressOf frmDetail.ExportVentes, #3/1/2026#, #3/31/2026#)

    Dim ventes = TestHost.ReadCsv("Ventes_20260301_20260331.csv")
    ' The store comes through the ticket's till, a NULL client gives an empty field, and 75 prints
    ' as 75.00.
    Assert.Equal({"Magasin;Caisse;Ticket;Date;Vendeur;Client;Montant",
                  "Mag A;1;20;05/03/2026 10:15;7;Dupont;125.50", "Mag B;2;21;06/03/2026 15:30;8;;75.00"},
                 ventes.Take(1).Concat(ventes.Skip(1).OrderBy(Function(l) l)))
    Dim reglements = TestHost.ReadCsv("Reglements_20260301_20260331.csv")
    ' Each payment is its own line with its ticket's time, so ticket 20's 125.50 splits into
    ' 100.00 and 25.50.
    Assert.Equal({"Magasin;Ticket;Date;Règlement;Montant",
                  "Mag A;20;05/03/2026 10:15;Carte;100.00", "Mag A;20;05/03/2026 10:15;Espèces;25.50", "Mag B;21;06/03/2026 15:30;Chèque;75.00"},
                 reglements.Take(1).Concat(reglements.Skip(1).OrderBy(Function(l) l)))
    ' Only these two files are written.
    Assert.Equal(2, Directory.GetFiles(TestHost.DataFolder).Length)
    Assert.Contains("Résultat de l'export des ventes", shown)
  End Sub

End Class
