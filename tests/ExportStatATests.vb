Imports System.IO
Imports extExportData
Imports Xunit

Public Class ExportStatATests

  <Fact>
  Public Sub WritesThePurchaseStatsOfThePeriodWithTheLengthWhenThereIsOne()
    ' The February row is outside the period; the row at 18:00 on 31/03 is inside, as the end day
    ' counts in full.
    TestHost.Prepare(TestHost.Stores & TestHost.Articles &
      "INSERT INTO dbo.""StatAchat"" (""idMag"", ""idArt"", ""idMod"", ""idCoul"", ""idTail"", ""idLong"", ""date"", ""prixAchat"", ""prixVente"", ""quantite"") VALUES
         (1, 1, 1, 1, 1, NULL, '2026-03-02', 10, 25, 12), (2, 2, 2, 2, 2, 3, '2026-03-31 18:00', 20, 50, 4),
         (1, 1, 1, 1, 1, NULL, '2026-02-28', 10, 25, 1);")

    Dim shown = TestHost.RunExport(AddressOf frmDetail.ExportStatA, #3/1/2026#, #3/31/2026#)

    Dim lines = TestHost.ReadCsv("StatsAchats_20260301_20260331.csv")
    ' A NULL idLong leaves Longueur empty, while idLong 3 prints size 3's name, L34; quantities
    ' and prices print with two decimals.
    Assert.Equal({"Magasin;Date;Code barre;Modèle;Couleur;Taille;Longueur;Qte;P.A.;P.V.",
                  "Mag A;02/03/2026;111;Chemise;Bleu;M;;12.00;10.00;25.00", "Mag B;31/03/2026;222;Jean;Noir;42;L34;4.00;20.00;50.00"},
                 lines.Take(1).Concat(lines.Skip(1).OrderBy(Function(l) l)))
    Assert.Single(Directory.GetFiles(TestHost.DataFolder))
    Assert.Contains("Résultat de l'export des stats achats", shown)
  End Sub

End Class
