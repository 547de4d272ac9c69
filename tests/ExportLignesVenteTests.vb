Imports System.IO
Imports extExportData
Imports Xunit

Public Class ExportLignesVenteTests

  Private Shared ReadOnly Receipts As String = TestHost.Stores & TestHost.Articles &
    "INSERT INTO dbo.""Caisse"" VALUES (1, 1), (2, 2);
     INSERT INTO dbo.""TypeRemise"" VALUES (1, 'Soldes', 1);
     INSERT INTO dbo.""Ticket"" (""id"", ""idCaisse"", ""idVendeur"", ""montant"", ""heure"") VALUES
       (20, 1, 7, 125, '2026-03-05 10:00'), (21, 2, 8, 75, '2026-03-06 15:30'), (22, 1, 7, 25, '2026-04-01 09:00');
     INSERT INTO dbo.""TicketLigne"" (""idTicket"", ""idArticle"", ""pVente"", ""remise"", ""idTypeRemise"", ""TVA"", ""pAchat"", ""quantite"") VALUES
       (20, 1, 25, NULL, NULL, 20, 10, 1), (20, 2, 50, 5, 1, 20, 20, 2),
       (21, 1, 25, 0, NULL, 20, 10, 1), (21, 2, 50, 10, NULL, 20, 20, 1), (22, 1, 25, 3, 1, 20, 10, 1);"

  <Fact>
  Public Sub WritesOneFileWithTheLinesOfEveryStore()
    TestHost.Prepare(Receipts)

    Dim shown = TestHost.RunExport(AddressOf frmDetail.ExportLignesVente, #3/1/2026#, #3/31/2026#)

    Dim lines = TestHost.ReadCsv("LignesVentes_20260301_20260331.csv")
    Assert.Equal("Magasin;Date;Ticket;Code barre;Modèle;Couleur;Taille;Qte;P.V.;Remise;Type remise;TVA;P.A.", lines(0))
    Assert.Equal({"Mag A;05/03/2026;20;111;Chemise;Bleu;M;1.00;25.00;;;20.00;10.00",
                  "Mag A;05/03/2026;20;222;Jean;Noir;42;2.00;50.00;5.00;Soldes;20.00;20.00",
                  "Mag B;06/03/2026;21;111;Chemise;Bleu;M;1.00;25.00;0.00;;20.00;10.00",
                  "Mag B;06/03/2026;21;222;Jean;Noir;42;1.00;50.00;10.00;;20.00;20.00"},
                 lines.Skip(1).OrderBy(Function(l) l))
    Assert.Single(Directory.GetFiles(TestHost.DataFolder))
    Assert.Contains("Résultat de l'export des lignes de vente", shown)
  End Sub

  <Fact>
  Public Sub WithBothOptionsWritesOneFilePerStoreWithTheDiscountedLinesOnly()
    TestHost.Prepare(Receipts)

    TestHost.RunExport(AddressOf frmDetail.ExportLignesVente, #3/1/2026#, #3/31/2026#, "chkUnFichierParMag", "chkFiltreRemise")

    Assert.Equal(2, Directory.GetFiles(TestHost.DataFolder).Length)
    Assert.Equal("Mag A;05/03/2026;20;222;Jean;Noir;42;2.00;50.00;5.00;Soldes;20.00;20.00",
                 TestHost.ReadCsv("LignesVentes_Mag A_20260301_20260331.csv").Skip(1).Single())
    Assert.Equal("Mag B;06/03/2026;21;222;Jean;Noir;42;1.00;50.00;10.00;;20.00;20.00",
                 TestHost.ReadCsv("LignesVentes_Mag B_20260301_20260331.csv").Skip(1).Single())
  End Sub

  <Fact>
  Public Sub AnnulerOnTheOptionsDialogEndsTheExportWithoutAFile()
    TestHost.Prepare(Receipts)

    Dim shown = TestHost.RunExport(AddressOf frmDetail.ExportLignesVente, #3/1/2026#, #3/31/2026#, "btCancel")

    Assert.Null(shown)
    Assert.Empty(Directory.GetFiles(TestHost.DataFolder))
  End Sub

End Class
