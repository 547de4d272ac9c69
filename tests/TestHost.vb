Imports System.Configuration
Imports System.Globalization
Imports System.IO
Imports System.Windows.Forms
Imports Npgsql
Imports Syvoza.slBase
Imports Xunit

' The tests share the database, the Data folder and the screen: one at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Plays the host for the tests: its connection string and Data folder, the test's rows in the
''' database, and the user who answers the dialogs that an export opens.
''' </summary>
Friend Class TestHost

  Public Shared ReadOnly DataFolder As String = Path.Combine(Application.StartupPath, "Data")

  ''' <summary>Three stores (type 2) and a supplier.</summary>
  Public Const Stores As String = "INSERT INTO dbo.""FournMag"" VALUES (1, 2, 'Mag A'), (2, 2, 'Mag B'), (3, 1, 'Fourn C'), (4, 2, 'Mag D');"

  ''' <summary>Two articles with their models, colours and sizes; size 3 serves as a length.</summary>
  Public Const Articles As String =
    "INSERT INTO dbo.""Model"" (""id"", ""nom"", ""idSCat"", ""idFourn"", ""idGri1"", ""visible"", ""poids"", ""volume"", ""PA"", ""PV"") VALUES
       (1, 'Chemise', 1, 3, 1, 1, 0, 0, 10, 25), (2, 'Jean', 1, 3, 1, 1, 0, 0, 20, 50);
     INSERT INTO dbo.""couleur"" VALUES (1, 'Bleu'), (2, 'Noir');
     INSERT INTO dbo.""Taille"" VALUES (1, 'M'), (2, '42'), (3, 'L34');
     INSERT INTO dbo.""Article"" (""id"", ""idMod"", ""idCoul"", ""idTail"", ""dernierPA"", ""codeB_EAN"") VALUES (1, 1, 1, 1, 10, '111'), (2, 2, 2, 2, 20, '222');"

  ''' <summary>Empties the Data folder and the database, then inserts the test's rows.</summary>
  Public Shared Sub Prepare(rows As String)
    defs.gDBConfigMgr.cxString = ConfigurationManager.AppSettings("cxString")
    If Directory.Exists(DataFolder) Then Directory.Delete(DataFolder, True)
    Directory.CreateDirectory(DataFolder)
    Using cn As New NpgsqlConnection(ConfigurationManager.AppSettings("PostgreSql")),
          cmd As New NpgsqlCommand("TRUNCATE dbo.""FournMag"", dbo.""Caisse"", dbo.""Model"", dbo.""couleur"", dbo.""Taille"", " &
                                   "dbo.""Article"", dbo.""LivraisonRetour"", dbo.""LigneLivr"", dbo.""Log"", dbo.""Ticket"", " &
                                   "dbo.""TicketLigne"", dbo.""TicketReglement"", dbo.""TypeRemise"", dbo.""StatAchat"";" & rows, cn)
      cn.Open()
      cmd.ExecuteNonQuery()
    End Using
  End Sub

  ''' <summary>
  ''' Runs an export as the host does: gives the period, ticks the named options if an options
  ''' dialog comes (or answers Annuler there when they name btCancel), and closes the result
  ''' dialog or message at the end. Returns what that showed: its title, header and text.
  ''' </summary>
  Public Shared Function RunExport(export As Action, startDate As Date, endDate As Date, ParamArray options As String()) As String
    Dim shown As String = Nothing
    Dim answered As New HashSet(Of Form)
    Threading.Thread.CurrentThread.CurrentCulture = CultureInfo.InvariantCulture
    Using timer As New Timer With {.Interval = 50}
      AddHandler timer.Tick,
        Sub()
          For Each frm In Application.OpenForms.Cast(Of Form)().Where(Function(f) f.Visible AndAlso Not answered.Contains(f)).ToList()
            Dim button = "btOK"
            If TypeOf frm Is frmEnterDates Then
              CType(frm.Controls("dtpDebut"), DateTimePicker).Value = startDate
              CType(frm.Controls("dtpFin"), DateTimePicker).Value = endDate
            ElseIf TypeOf frm Is extExportData.frmLignesVenteOptions Then
              For Each name In options.Where(Function(n) TypeOf frm.Controls(n) Is CheckBox)
                CType(frm.Controls(name), CheckBox).Checked = True
              Next
              If options.Contains("btCancel") Then button = "btCancel"
            ElseIf TypeOf frm Is frmBaseDlg Then
              shown = String.Join(vbLf, {frm.Text}.Concat(frm.Controls.Cast(Of Control)().Where(Function(c) TypeOf c IsNot Button).Select(Function(c) c.Text)))
            Else
              Continue For
            End If
            answered.Add(frm)
            CType(frm.Controls(button), Button).PerformClick()
          Next
        End Sub
      timer.Start()
      export()
    End Using
    Return shown
  End Function

  ''' <summary>The lines of a file that the export wrote into the Data folder.</summary>
  Public Shared Function ReadCsv(name As String) As String()
    Return File.ReadAllLines(Path.Combine(DataFolder, name), Text.Encoding.Default)
  End Function

End Class
