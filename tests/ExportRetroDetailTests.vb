Imports System.IO
Imports extExportData
Imports Xunit

Public Class ExportRetroDetailTests

  <Fact>
  Public Sub WritesTheArticlesOfEachStoresSlipsWithSignedQuantities()
    TestHost.Prepare(TestHost.Stores & TestHost.Articles &
      "INSERT INTO dbo.""LivraisonRetour"" (""id"", ""type"", ""idMag"", ""idFourn"", ""numero"", ""dateLivr"", ""tempo"") VALUES
         (10, 3, 1, 2, 'N10', '2026-03-05', 0), (11, 6, 2, 3, 'N11', '2026-03-06', 0), (12, 5, 1, 2, 'N12', '2026-03-07', 1);
       INSERT INTO dbo.""LigneLivr"" (""idLivr"", ""idArt"", ""quantite"", ""prixAchat"", ""prixVente"") VALUES
         (10, 1, 2, 10, 25), (10, 2, 1, 20, 50), (11, 2, 3, 20, 50), (12, 1, 1, 10, 25);")

    Dim shown = TestHost.RunExport(AddressOf frmDetail.ExportRetroDetail, #3/1/2026#, #3/31/2026#)

    Dim header = "Numéro;date;Expéditeur;Destinataire;Code barre;Modèle;Couleur;Taille;Qte;P.A.;P.V."
    Dim magA = TestHost.ReadCsv("RetrocessionsDetail_Mag A_20260301_20260331.csv")
    Assert.Equal(header, magA(0))
    Assert.Equal({"N10;05/03/2026;Mag A;Mag B;111;Chemise;Bleu;M;-2.00;10.00;25.00", "N10;05/03/2026;Mag A;Mag B;222;Jean;Noir;42;-1.00;20.00;50.00"},
                 magA.Skip(1).OrderBy(Function(l) l))
    Assert.Equal({header, "N11;06/03/2026;Mag B;Fourn C;222;Jean;Noir;42;3.00;20.00;50.00"},
                 TestHost.ReadCsv("RetrocessionsDetail_Mag B_20260301_20260331.csv"))
    Assert.Equal(2, Directory.GetFiles(TestHost.DataFolder).Length)
    Assert.Contains("Résultat de l'export du détail des rétrocessions", shown)
  End Sub

End Class
