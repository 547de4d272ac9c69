Imports System.Data
Imports System.IO
Imports System.Windows.Forms
Imports extExportData
Imports Xunit

Public Class ExportRetroTests

  <Fact>
  Public Sub WritesOneFilePerStoreWithSignedQuantitiesAmountsAndLatestPointage()
    ' Slips 14 and 17 are tempo, 15 falls in April and 16 has type 1, so only slips 10 to 13 can
    ' be exported; store 4 (Mag D) is left with no slip and so gets no file.
    TestHost.Prepare(TestHost.Stores &
      "INSERT INTO dbo.""LivraisonRetour"" (""id"", ""type"", ""idMag"", ""idFourn"", ""numero"", ""dateLivr"", ""pointe"", ""tempo"") VALUES
         (10, 3, 1, 2, 'N10', '2026-03-05', 1, 0), (11, 5, 1, 3, 'N11', '2026-03-10', 0, 0),
         (12, 4, 2, 3, 'N12', '2026-03-31 23:00', NULL, 0), (13, 6, 2, 1, 'N13', '2026-03-01', NULL, 0),
         (14, 3, 1, 2, 'N14', '2026-03-12', 1, 1), (15, 3, 1, 2, 'N15', '2026-04-01', 1, 0),
         (16, 1, 1, 3, 'N16', '2026-03-12', 1, 0), (17, 3, 4, 1, 'N17', '2026-03-12', 1, 1);
       INSERT INTO dbo.""LigneLivr"" (""idLivr"", ""idArt"", ""quantite"", ""prixAchat"", ""prixVente"") VALUES
         (10, 1, 4, 10.00, 20), (10, 2, 1, 2.50, 5), (11, 1, 2, 3.00, 6), (12, 1, 1, 7.00, 9), (13, 1, 3, 1.00, 2),
         (14, 1, 1, 1.00, 1), (15, 1, 1, 1.00, 1), (16, 1, 1, 1.00, 1), (17, 1, 1, 1.00, 1);
       INSERT INTO dbo.""Log"" (""idMag"", ""lieu"", ""date"", ""operation"", ""idInterne"", ""typeOp"") VALUES
         (1, 'M', '2026-03-06', 'Pointage du bon', 10, 1), (1, 'M', '2026-03-08', 'Pointage du bon', 10, 1),
         (1, 'M', '2026-03-09', 'Pointage du bon', 10, 2), (1, 'M', '2026-03-20', 'Modification du bon', 10, 1);")

    ' The period ends on 31/03, yet slip 12 at 23:00 that day is still exported, as is slip 13 on
    ' the first day.
    Dim shown = TestHost.RunExport(AddressOf frmDetail.ExportRetro, #3/1/2026#, #3/31/2026#)

    ' One file per store that has slips, named after the store and the period's first and last
    ' days.
    Assert.Equal({"Retrocessions_Mag A_20260301_20260331.csv", "Retrocessions_Mag B_20260301_20260331.csv"},
                 Directory.GetFiles(TestHost.DataFolder).Select(Function(f) Path.GetFileName(f)).OrderBy(Function(f) f))
    Dim header = "Numéro;date;Expéditeur;Destinataire;Qte;Mt. Entrée;Mt. Sortie;Pointé;Date"
    Dim magA = TestHost.ReadCsv("Retrocessions_Mag A_20260301_20260331.csv")
    Assert.Equal(header, magA(0))
    ' Types 3 and 4 go out. N10's quantities 4+1 give -5.00, and its purchase amounts 4×10.00+2.50
    ' give 42.5000 in Mt. Sortie. Types 5 and 6 come in, with a positive quantity and the amount
    ' in Mt. Entrée. Sale prices play no part. Pointé is oui only for pointe 1. The date is the
    ' latest 'Pointage du bon' log of typeOp 1 for that slip: 08/03, not the typeOp 2 entry of
    ' 09/03 or the later 'Modification du bon'.
    Assert.Equal({"N10;05/03/2026;Mag A;Mag B;-5.00;;42.5000;oui;08/03/2026", "N11;10/03/2026;Mag A;Fourn C;2.00;6.0000;;;"},
                 magA.Skip(1).OrderBy(Function(l) l))
    Dim magB = TestHost.ReadCsv("Retrocessions_Mag B_20260301_20260331.csv")
    ' The header stays first; only the data lines are sorted, since the test does not check their
    ' order.
    Assert.Equal({header, "N12;31/03/2026;Mag B;Fourn C;-1.00;;7.0000;;", "N13;01/03/2026;Mag B;Mag A;3.00;3.0000;;;"},
                 magB.Take(1).Concat(magB.Skip(1).OrderBy(Function(l) l)))
    ' shown holds the title and texts of the result dialog, which names the files written.
    Assert.Contains("Résultat de l'export des bons de rétrocession", shown)
    Assert.Contains("Retrocessions_Mag A_20260301_20260331.csv", shown)
  End Sub

  <Fact>
  Public Sub SaysSoAndWritesNothingWhenNoSlipIsInThePeriod()
    TestHost.Prepare(TestHost.Stores &
      "INSERT INTO dbo.""LivraisonRetour"" (""id"", ""type"", ""idMag"", ""idFourn"", ""numero"", ""dateLivr"", ""tempo"") VALUES
         (10, 3, 1, 2, 'N10', '2026-02-28 23:59', 0);
       INSERT INTO dbo.""LigneLivr"" (""idLivr"", ""idArt"", ""quantite"", ""prixAchat"", ""prixVente"") VALUES (10, 1, 1, 1, 1);")

    Dim shown = TestHost.RunExport(AddressOf frmDetail.ExportRetro, #3/1/2026#, #3/31/2026#)

    Assert.Empty(Directory.GetFiles(TestHost.DataFolder))
    ' The message's title and text are joined by vbLf, with no file written.
    Assert.Equal("Export des rétrocessions" & vbLf & "Aucun bon de rétrocession n'a été trouvée sur la période", shown)
  End Sub

  <Fact>
  Public Sub WrapsADatabaseErrorAndHidesTheStatusWindow()
    TestHost.Prepare(TestHost.Stores &
      "INSERT INTO dbo.""LivraisonRetour"" (""id"", ""type"", ""idMag"", ""idFourn"", ""numero"", ""dateLivr"", ""tempo"") VALUES
         (10, 3, 1, 2, 'N10', '2026-03-05', 0);
       INSERT INTO dbo.""LigneLivr"" (""idLivr"", ""idArt"", ""quantite"", ""prixAchat"", ""prixVente"") VALUES (10, 1, 1, 1, 1);
       ALTER TABLE dbo.""Log"" RENAME COLUMN ""operation"" TO ""operationAbsente"";")
    Try
      Dim ex = Assert.Throws(Of Syvoza.slTools.cTools.SyvozaException)(Sub() TestHost.RunExport(AddressOf frmDetail.ExportRetro, #3/1/2026#, #3/31/2026#))

      Assert.Equal("Erreur lors de l'export des rétrocessions", ex.Message)
      Assert.IsType(Of SqlClient.SqlException)(ex.InnerException)
      Assert.Contains("operation", ex.InnerException.Message)
      ' No form is still visible, so the status window was hidden before the error came out.
      Assert.DoesNotContain(Application.OpenForms.Cast(Of Form)(), Function(f) f.Visible)
      Assert.Empty(Directory.GetFiles(TestHost.DataFolder))
    Finally
      ' Prepare truncates rows but keeps the columns as they are, so the name must be put back
      ' here or later tests that read Log would fail.
      TestHost.Prepare("ALTER TABLE dbo.""Log"" RENAME COLUMN ""operationAbsente"" TO ""operation"";")
    End Try
  End Sub

End Class
