Imports System.Text
Imports System.Windows.Forms
Imports Syvoza.slBase
Imports Syvoza.slBase.extDefs
Imports Syvoza.slTools
Imports Syvoza.slConnect

''' <summary>
''' Every member is a Public Shared Sub, so the class is used without an instance. Each of the five
''' export routines follows the same steps: ask for a period, query through dcExportDataContext,
''' write semicolon-separated files under the Data folder beside the executable, then list the
''' written paths or report that nothing was found.
''' </summary>
Public Class frmDetail


  Public Shared Sub InitModule()

  End Sub

  ''' <summary>
  ''' The fourth argument of each entry spells the name of a Shared Sub of this class, such as
  ''' "ExportRetro". These strings are not checked by the compiler, so renaming a method means
  ''' editing the matching string here.
  ''' </summary>
  Public Shared Sub AddMenuItems(ByVal buttons As List(Of cMenuDest))
    buttons.Add(New cMenuDest("rbTabFiches", "Export", "Export lignes ventes", "ExportLignesVente", My.Resources.DbExport, "Export des lignes de vente sur une période"))
    buttons.Add(New cMenuDest("rbTabFiches", "Export", "Export ventes", "ExportVentes", My.Resources.DbExport, "Export des ventes et des règlements sur une période"))
    buttons.Add(New cMenuDest("rbTabFiches", "Export", "Export stats achats", "ExportStatA", My.Resources.DbExport, "Export des stats achats sur une période"))
    buttons.Add(New cMenuDest("rbTabFiches", "Export", "Export détail rétrocessions", "ExportRetroDetail", My.Resources.DbExport, "Export des articles rétrocédés sur une période"))
    buttons.Add(New cMenuDest("rbTabFiches", "Export", "Export rétrocessions", "ExportRetro", My.Resources.DbExport, "Export des bons de rétrocession sur une période"))

    buttons.Add(New cMenuDest("rbTabFiches", "Export"))

    buttons.Add(New cMenuDest("rbTabFiches", "Export", "Mise à jour", "UpdateExtModule", My.Resources.update_32, "Mise à jour du module"))

  End Sub

  ''' <summary>
  ''' UpdateExtModule always passes a new, empty list, so the Nothing check only fires for other
  ''' callers. The list is taken ByRef, so the callee could replace the caller's reference.
  ''' </summary>
  Public Shared Sub AddModuleAssociatedFiles(ByRef associatedFiles As List(Of cExtModuleAssociatedFile))

    ' The host must pass an existing list.
    If associatedFiles Is Nothing Then Throw New ArgumentNullException(NameOf(associatedFiles))


  End Sub


  ''' <summary>
  ''' Writes one CSV per store that has slips in the period, with one row per slip. Quantities and
  ''' purchase amounts are summed over the slip's lines and signed by direction, and the latest
  ''' "Pointage" log date is added when the slip has one.
  ''' </summary>
  Public Shared Sub ExportRetro()
    'generation d'un export des bons de retro et leus articles
    'seulement les type 3 4 5 6
    Dim frmWait As New frmStatus

    'Choix de la période
    Dim StartDate As DateTime
    ' Both bounds are compared with >= and <=, so a slip dated exactly StartDate or EndDate is
    ' included.
    Dim EndDate As DateTime

    Using frm As New frmEnterDates
      ' Cancelling the dialog returns before the data context is created, so no query runs and no
      ' file is written.
      If frm.ShowDialog() <> Windows.Forms.DialogResult.OK Then Return
      StartDate = frm.StartDate
      EndDate = frm.EndDate
    End Using

    ' Every query below is materialised with ToList or ToDictionary inside this Using block, so
    ' the context is still open whenever results are read.
    Using dc As New extExportData.dcExportDataContext(defs.gDBConfigMgr.cxString)

      Dim sb As New Text.StringBuilder

      ' Store selection ignores type and tempo. A store can therefore yield no lines below,
      ' which the Count check handles.
      Dim selMag = From m In dc.FournMags _
       Join c In dc.LivraisonRetours On m.id Equals c.idMag _
       Where m.type = 2 And c.dateLivr >= StartDate And c.dateLivr <= EndDate _
       Select New With {.id = m.id, .raison_sociale = m.raison_sociale}

      ' Distinct collapses the one-row-per-slip join into one entry per store, so each store is
      ' exported once.
      Dim reqMag = selMag.Distinct.ToDictionary(Function(x) x.id, Function(y) y.raison_sociale)

      ' One builder serves all stores, which is why it is cleared before each file is built.
      Dim sbCsv As New StringBuilder

      ' Only slip types 3 to 6 are exported, and the Direction test below splits them into two
      ' pairs.
      Dim typesRetro As New List(Of Integer)(New Integer() {3, 4, 5, 6})

      ' Any failure inside the loop, including a file write error, ends the whole export; files
      ' already written for earlier stores stay on disk.
      Try
        ' reqMag maps store id to name. The Key filters the queries and the Value goes into the
        ' file name and the Expéditeur column.
        For Each mag In reqMag

          frmWait.Show($"Export du magasin {mag.ToString()} en cours ...")

          ' Grouping by slip turns its article lines into one row. A slip with lines of 2 at 10
          ' and 3 at 5 gives qtt 5 and montant 2*10 + 3*5 = 35. The inner join on LigneLivr drops
          ' slips that have no lines.
          Dim req = (From l In dc.LivraisonRetours
                     Join dst In dc.FournMags On l.idFourn Equals dst.id
                     Join ll In dc.LigneLivr On l.id Equals ll.idLivr
                     Where typesRetro.Contains(l.type) _
                     And Not l.tempo _
                     And l.idMag = mag.Key _
                     And l.dateLivr >= StartDate _
                     And l.dateLivr <= EndDate _
                     Group By l.id, l.type, l.numero, l.dateLivr, destinataire = dst.raison_sociale, l.pointe
                     Into qtt = Sum(ll.quantite), montant = Sum(ll.prixAchat * ll.quantite)).ToList()

          ' Stores without matching slips write no file and are left out of the result list.
          If req.Count <> 0 Then

            'Status de la rétro
            Dim StatusList = (From lg In dc.Logs
                              Join l In dc.LivraisonRetours On lg.idInterne Equals l.id
                              Where typesRetro.Contains(l.type) _
                              And Not l.tempo _
                              And l.idMag = mag.Key _
                              And l.dateLivr >= StartDate _
                              And l.dateLivr <= EndDate _
                              And lg.operation.StartsWith("Pointage") _
                              And lg.typeOp = 1
                              Order By lg.date Descending
                              Select New With {.id = l.id, .date = lg.date}).ToList()


            ' WriteAllText needs the Data folder to exist; otherwise it throws, and the catch
            ' wraps the error. An existing file with the same store and dates is overwritten.
            Dim file As String = $"{ Application.StartupPath}\Data\Retrocessions_{mag.Value}_{StartDate:yyyyMMdd}_{EndDate:yyyyMMdd}.csv"

            ' The builder is reused across stores, so it is cleared to keep each file to its own
            ' store.
            sbCsv.Clear()

            ' The nine header columns line up with placeholders {0} to {8} in the row format, so
            ' both must change together.
            sbCsv.AppendLine("Numéro;date;Expéditeur;Destinataire;Qte;Mt. Entrée;Mt. Sortie;Pointé;Date")

            For Each l1 In req

              ' Direction is +1 or -1 and is assigned on every pass, so no value carries over from
              ' the previous slip.
              Dim Direction As Integer
              Dim dtPointage As String

              ' Types 5 and 6 count as inbound, 3 and 4 as outbound. The sign of the quantity
              ' and the amount column follow from this: a type 3 slip with qtt 4 is written as
              ' -4, with its amount under "Mt. Sortie".
              If l1.type = 5 Or l1.type = 6 Then Direction = 1 Else Direction = -1

              ' StatusList is sorted by log date descending, so this picks the latest "Pointage"
              ' log for the slip. A slip with no such log gets an empty date.
              Dim StatusLine = StatusList.FirstOrDefault(Function(x) (x.id = l1.id))
              If StatusLine Is Nothing Then
                dtPointage = ""
              Else
                ' Only the day is kept; the time of the log entry is dropped.
                dtPointage = StatusLine.date.ToString("dd/MM/yyyy")
              End If

              ' Exactly one amount column is filled per row. With Direction 1 the amount goes
              ' under "Mt. Entrée" and "Mt. Sortie" is empty; with -1 it is the reverse. The
              ' amount itself stays unsigned, and only the quantity carries the sign.
              Dim Ligne = String.Format("{0};{1:dd/MM/yyyy};{2};{3};{4};{5};{6};{7};{8}", l1.numero, l1.dateLivr,
                                        mag.Value,
                                         l1.destinataire,
                                         Direction * l1.qtt,
                                         If(Direction = 1, l1.montant.ToString(), ""),
                                         If(Direction = -1, l1.montant.ToString(), ""),
                                         If(l1.pointe, "oui", ""), dtPointage)

              ' AppendLine ends each row with Environment.NewLine.
              sbCsv.AppendLine(Ligne)

              ' Keeps the status window responsive during long stores.
              Application.DoEvents()
            Next
            ' Encoding.Default writes in the system ANSI code page.
            IO.File.WriteAllText(file, sbCsv.ToString(), Text.Encoding.Default)
            ' sb gathers one path per written file. Its length later decides between the result
            ' list and the "nothing found" message.
            sb.AppendLine(file)
          End If
        Next

        ' The status window is hidden before a modal dialog opens, so it does not sit over the
        ' result.
        frmWait.Hide()

        ' A non-empty list means at least one file was written.
        If sb.Length Then
          ' The result form is disposed after its modal ShowDialog returns.
          Using frm As New frmExtendedMessage
            frm.Add(sb.ToString(), frmExtendedMessage.MessageLevel.Info)
            frm.ShowDialog("Résultat de l'export des bons de rétrocession", "Voici la liste des fichiers générés:")
          End Using
        Else
          ' Reached when every store was skipped by the Count check, so no file was written.
          SyvozaMessage.Show("Aucun bon de rétrocession n'a été trouvée sur la période", "Export des rétrocessions")
        End If

      Catch ex As Exception
        ' Hides the status window before the wrapped exception propagates, so it is not left on
        ' screen.
        frmWait.Hide()
        ' The original exception is kept as the inner exception of the SyvozaException.
        Throw New cTools.SyvozaException("Erreur lors de l'export des rétrocessions", ex)
      End Try

    End Using
  End Sub

  ''' <summary>
  ''' Same store loop and period as ExportRetro, but with one row per article line instead of one
  ''' per slip, and without any pointage information.
  ''' </summary>
  Public Shared Sub ExportRetroDetail()
    'generation d'un export des articles des bons de retro
    'seulement les type 3 4 5 6
    Dim frmWait As New frmStatus

    'Choix de la période
    Dim StartDate As DateTime
    ' As in ExportRetro, both bounds are inclusive.
    Dim EndDate As DateTime

    Using frm As New frmEnterDates
      ' Cancelling returns before any database access.
      If frm.ShowDialog() <> Windows.Forms.DialogResult.OK Then Return
      StartDate = frm.StartDate
      EndDate = frm.EndDate
    End Using

    Using dc As New extExportData.dcExportDataContext(defs.gDBConfigMgr.cxString)

      Dim sb As New Text.StringBuilder

      ' Same store selection as ExportRetro. A store with only non-matching slip types or tempo
      ' slips appears here but is skipped by the Count check below.
      Dim selMag = From m In dc.FournMags _
       Join c In dc.LivraisonRetours On m.id Equals c.idMag _
       Where m.type = 2 And c.dateLivr >= StartDate And c.dateLivr <= EndDate _
       Select New With {.id = m.id, .raison_sociale = m.raison_sociale}

      ' Distinct removes the repeat per slip, so each store id is a single key in the dictionary.
      Dim reqMag = selMag.Distinct.ToDictionary(Function(x) x.id, Function(y) y.raison_sociale)

      Dim sbCsv As New StringBuilder

      Dim typesRetro As New List(Of Integer)(New Integer() {3, 4, 5, 6})

      Try
        For Each mag In reqMag

          ' The status text shows the store name, taken from the dictionary Value.
          frmWait.Show($"Export du magasin {mag.Value} en cours ...")

          ' There is no grouping, so a slip with three article lines gives three rows. Model,
          ' colour and size names come through the article's navigation properties.
          Dim req = (From l In dc.LivraisonRetours
                     Join dst In dc.FournMags On l.idFourn Equals dst.id
                     Join ll In dc.LigneLivr On l.id Equals ll.idLivr
                     Where typesRetro.Contains(l.type) _
                     And Not l.tempo _
                     And l.idMag = mag.Key _
                     And l.dateLivr >= StartDate _
                     And l.dateLivr <= EndDate
                     Select l.numero, l.type, l.dateLivr, destinataire = dst.raison_sociale, ll.Article.codeB_EAN,
                            modele = ll.Article.Model.nom, couleur = ll.Article.couleur.nom, taille = ll.Article.Taille.nom,
                            ll.quantite, ll.prixAchat, ll.prixVente).ToList()

          ' An empty result writes no file for this store and adds no path to sb.
          If req.Count <> 0 Then

            Dim file As String = $"{ Application.StartupPath}\Data\RetrocessionsDetail_{mag.Value}_{StartDate:yyyyMMdd}_{EndDate:yyyyMMdd}.csv"

            ' The builder is shared across stores, so clearing it keeps the previous store's rows
            ' out of this file.
            sbCsv.Clear()

            ' Eleven header columns, matching placeholders {0} to {10} below.
            sbCsv.AppendLine("Numéro;date;Expéditeur;Destinataire;Code barre;Modèle;Couleur;Taille;Qte;P.A.;P.V.")

            For Each l1 In req

              ' Same direction as ExportRetro: types 5 and 6 count as inbound, 3 and 4 as outbound.
              Dim Direction As Integer
              If l1.type = 5 Or l1.type = 6 Then Direction = 1 Else Direction = -1

              ' Only the quantity is signed. A type 4 line with quantite 2 is written as -2, while
              ' P.A. and P.V. stay positive.
              Dim Ligne = String.Format("{0};{1:dd/MM/yyyy};{2};{3};{4};{5};{6};{7};{8};{9};{10}", l1.numero, l1.dateLivr,
                                        mag.Value,
                                        l1.destinataire,
                                        l1.codeB_EAN, l1.modele, l1.couleur, l1.taille,
                                        Direction * l1.quantite,
                                        l1.prixAchat, l1.prixVente)

              sbCsv.AppendLine(Ligne)

              Application.DoEvents()
            Next
            ' Encoding.Default, as in ExportRetro.
            IO.File.WriteAllText(file, sbCsv.ToString(), Text.Encoding.Default)
            sb.AppendLine(file)
          End If
        Next

        frmWait.Hide()

        ' sb.Length is converted to Boolean, so any non-zero length counts as True.
        If sb.Length Then
          Using frm As New frmExtendedMessage
            frm.Add(sb.ToString(), frmExtendedMessage.MessageLevel.Info)
            frm.ShowDialog("Résultat de l'export du détail des rétrocessions", "Voici la liste des fichiers générés:")
          End Using
        Else
          SyvozaMessage.Show("Aucun article rétrocédé n'a été trouvé sur la période", "Export du détail des rétrocessions")
        End If

      Catch ex As Exception
        frmWait.Hide()
        ' The inner exception carries the original error.
        Throw New cTools.SyvozaException("Erreur lors de l'export du détail des rétrocessions", ex)
      End Try

    End Using
  End Sub

  ''' <summary>
  ''' Exports receipt lines over the period, either into one file for all stores or into one file
  ''' per store. An option can keep only discounted lines.
  ''' </summary>
  Public Shared Sub ExportLignesVente()
    'generation d'un export des lignes de vente
    'un fichier pour tous les magasins ou un fichier par magasin
    Dim frmWait As New frmStatus

    'Choix de la période
    Dim StartDate As DateTime
    ' Both bounds are inclusive against the receipt time heure.
    Dim EndDate As DateTime

    Using frm As New frmEnterDates
      ' Cancelling the period dialog returns before the options dialog opens.
      If frm.ShowDialog() <> Windows.Forms.DialogResult.OK Then Return
      StartDate = frm.StartDate
      EndDate = frm.EndDate
    End Using

    'Options de l'export
    Dim UnFichierParMag As Boolean
    Dim FiltreRemise As Boolean

    Using frm As New frmLignesVenteOptions
      ' Cancelling the options dialog also aborts, even after a period was chosen.
      If frm.ShowDialog() <> Windows.Forms.DialogResult.OK Then Return
      UnFichierParMag = frm.chkUnFichierParMag.Checked
      FiltreRemise = frm.chkFiltreRemise.Checked
    End Using

    ' The query is composed below but only runs at ToList, inside this block.
    Using dc As New extExportData.dcExportDataContext(defs.gDBConfigMgr.cxString)

      Dim sb As New Text.StringBuilder

      Dim sbCsv As New StringBuilder

      Try
        ' There is no per-store loop here, so the status text is fixed.
        frmWait.Show("Export des lignes de vente en cours ...")

        ' The store of a receipt is the store of its till.
        Dim selLignes = From tl In dc.TicketLignes
                        Join t In dc.Tickets On tl.idTicket Equals t.id
                        Join c In dc.Caisses On t.idCaisse Equals c.id
                        Join m In dc.FournMags On c.idMag Equals m.id
                        Where t.heure >= StartDate _
                        And t.heure <= EndDate
                        Select magasin = m.raison_sociale, t.heure, ticket = t.id, tl.Article.codeB_EAN,
                               modele = tl.Article.Model.nom, couleur = tl.Article.couleur.nom, taille = tl.Article.Taille.nom,
                               tl.quantite, tl.pVente, tl.remise, typeRemise = tl.TypeRemise.nom, tl.TVA, tl.pAchat

        ' A line without discount has remise empty or 0: the comparison leaves out both.
        If FiltreRemise Then selLignes = From l In selLignes Where l.remise <> 0

        ' One group per file: every store together, or one store each.
        Dim req = selLignes.ToList().GroupBy(Function(x) If(UnFichierParMag, "_" & x.magasin, ""))

        ' The grouping key becomes part of the file name. With one file for all stores the key is
        ' "" and the file is LignesVentes_yyyyMMdd_yyyyMMdd.csv; with one file per store it is "_"
        ' plus the store name, giving LignesVentes_<store>_yyyyMMdd_yyyyMMdd.csv. With no lines
        ' there are no groups and so no file.
        For Each fichier In req

          ' As in the other exports, the Data folder must exist and a same-named file is
          ' overwritten.
          Dim file As String = $"{ Application.StartupPath}\Data\LignesVentes{fichier.Key}_{StartDate:yyyyMMdd}_{EndDate:yyyyMMdd}.csv"

          sbCsv.Clear()

          ' Thirteen header columns, matching placeholders {0} to {12}.
          sbCsv.AppendLine("Magasin;Date;Ticket;Code barre;Modèle;Couleur;Taille;Qte;P.V.;Remise;Type remise;TVA;P.A.")

          For Each l1 In fichier

            ' heure holds a time, but only the date is written here. ExportVentes writes hours and
            ' minutes as well.
            Dim Ligne = String.Format("{0};{1:dd/MM/yyyy};{2};{3};{4};{5};{6};{7};{8};{9};{10};{11};{12}", l1.magasin, l1.heure,
                                      l1.ticket, l1.codeB_EAN, l1.modele, l1.couleur, l1.taille,
                                      l1.quantite, l1.pVente, l1.remise, l1.typeRemise, l1.TVA, l1.pAchat)

            sbCsv.AppendLine(Ligne)

            Application.DoEvents()
          Next
          IO.File.WriteAllText(file, sbCsv.ToString(), Text.Encoding.Default)
          ' One path is added per group, so with one file per store, sb lists one line per store.
          sb.AppendLine(file)
        Next

        frmWait.Hide()

        If sb.Length Then
          Using frm As New frmExtendedMessage
            frm.Add(sb.ToString(), frmExtendedMessage.MessageLevel.Info)
            frm.ShowDialog("Résultat de l'export des lignes de vente", "Voici la liste des fichiers générés:")
          End Using
        Else
          ' Shown when the period, after the optional discount filter, yields no line.
          SyvozaMessage.Show("Aucune ligne de vente n'a été trouvée sur la période", "Export des lignes de vente")
        End If

      Catch ex As Exception
        frmWait.Hide()
        Throw New cTools.SyvozaException("Erreur lors de l'export des lignes de vente", ex)
      End Try

    End Using
  End Sub

  ''' <summary>
  ''' Writes two files across all stores: Ventes with one row per receipt, and Reglements with one
  ''' row per payment. Both are written only when at least one receipt falls in the period.
  ''' </summary>
  Public Shared Sub ExportVentes()
    'generation d'un export des ventes et de leurs règlements
    Dim frmWait As New frmStatus

    'Choix de la période
    Dim StartDate As DateTime
    ' Inclusive bounds on the receipt time heure.
    Dim EndDate As DateTime

    Using frm As New frmEnterDates
      ' Cancelling returns before any query runs.
      If frm.ShowDialog() <> Windows.Forms.DialogResult.OK Then Return
      StartDate = frm.StartDate
      EndDate = frm.EndDate
    End Using

    Using dc As New extExportData.dcExportDataContext(defs.gDBConfigMgr.cxString)

      Dim sb As New Text.StringBuilder

      Dim sbCsv As New StringBuilder

      Try
        frmWait.Show("Export des ventes en cours ...")

        ' The store of a receipt is the store of its till.
        Dim selVentes = From t In dc.Tickets
                        Join c In dc.Caisses On t.idCaisse Equals c.id
                        Join m In dc.FournMags On c.idMag Equals m.id
                        Where t.heure >= StartDate _
                        And t.heure <= EndDate
                        Select magasin = m.raison_sociale, t

        ' ToList runs selVentes once. It is composed again for the payments query below, so the
        ' receipt selection runs a second time there.
        Dim req = selVentes.ToList()

        ' When no receipt matches, neither file is written and sb stays empty.
        If req.Count <> 0 Then

          ' The inner join leaves out receipts with no payment row. A receipt paid in two ways
          ' gives two rows here.
          Dim reqReglements = (From v In selVentes
                               Join r In dc.TicketReglements On v.t.id Equals r.idTicket
                               Select v.magasin, v.t.id, v.t.heure, r.libelle, r.montant).ToList()

          ' This file name has no store part, so each run for the same period overwrites the same
          ' file.
          Dim file As String = $"{ Application.StartupPath}\Data\Ventes_{StartDate:yyyyMMdd}_{EndDate:yyyyMMdd}.csv"

          sbCsv.Clear()

          ' The Caisse and Vendeur columns hold ids, not names.
          sbCsv.AppendLine("Magasin;Caisse;Ticket;Date;Vendeur;Client;Montant")

          For Each v In req

            ' Unlike the other exports, the date includes hours and minutes.
            Dim Ligne = String.Format("{0};{1};{2};{3:dd/MM/yyyy HH:mm};{4};{5};{6}", v.magasin, v.t.idCaisse, v.t.id, v.t.heure,
                                      v.t.idVendeur, v.t.nomClient, v.t.montant)

            sbCsv.AppendLine(Ligne)

            Application.DoEvents()
          Next
          IO.File.WriteAllText(file, sbCsv.ToString(), Text.Encoding.Default)
          sb.AppendLine(file)

          ' file is reused for the second path once the first file has been written.
          file = $"{ Application.StartupPath}\Data\Reglements_{StartDate:yyyyMMdd}_{EndDate:yyyyMMdd}.csv"

          sbCsv.Clear()

          sbCsv.AppendLine("Magasin;Ticket;Date;Règlement;Montant")

          ' Rows follow the order returned by the query; no Order By is applied.
          For Each r In reqReglements

            ' Five placeholders for the five header columns.
            Dim Ligne = String.Format("{0};{1};{2:dd/MM/yyyy HH:mm};{3};{4}", r.magasin, r.id, r.heure, r.libelle, r.montant)

            sbCsv.AppendLine(Ligne)

            Application.DoEvents()
          Next
          IO.File.WriteAllText(file, sbCsv.ToString(), Text.Encoding.Default)
          ' After both writes, sb holds two paths.
          sb.AppendLine(file)
        End If

        frmWait.Hide()

        If sb.Length Then
          Using frm As New frmExtendedMessage
            frm.Add(sb.ToString(), frmExtendedMessage.MessageLevel.Info)
            frm.ShowDialog("Résultat de l'export des ventes", "Voici la liste des fichiers générés:")
          End Using
        Else
          SyvozaMessage.Show("Aucune vente n'a été trouvée sur la période", "Export des ventes")
        End If

      Catch ex As Exception
        frmWait.Hide()
        Throw New cTools.SyvozaException("Erreur lors de l'export des ventes", ex)
      End Try

    End Using
  End Sub

  ''' <summary>
  ''' Writes a single file for all stores with the purchase statistics dated within the period.
  ''' </summary>
  Public Shared Sub ExportStatA()
    'generation d'un export des stats achats
    Dim frmWait As New frmStatus

    'Choix de la période
    Dim StartDate As DateTime
    ' Both bounds are inclusive on s.date.
    Dim EndDate As DateTime

    Using frm As New frmEnterDates
      ' Cancelling returns before any query runs.
      If frm.ShowDialog() <> Windows.Forms.DialogResult.OK Then Return
      StartDate = frm.StartDate
      EndDate = frm.EndDate
    End Using

    Using dc As New extExportData.dcExportDataContext(defs.gDBConfigMgr.cxString)

      Dim sb As New Text.StringBuilder

      Dim sbCsv As New StringBuilder

      Try
        ' The status text is fixed, since there is only one file.
        frmWait.Show("Export des stats achats en cours ...")

        ' Taille1 is the length (idLong): empty when the article has none.
        Dim req = (From s In dc.StatAchats
                   Where s.date >= StartDate _
                   And s.date <= EndDate
                   Select magasin = s.FournMag.raison_sociale, s.date, s.Article.codeB_EAN, modele = s.Model.nom,
                          couleur = s.couleur.nom, taille = s.Taille.nom, longueur = s.Taille1.nom,
                          s.quantite, s.prixAchat, s.prixVente).ToList()

        ' Without rows no file is written, and the "nothing found" message follows.
        If req.Count <> 0 Then

          ' There is no store part in the name, so a rerun for the same period overwrites the
          ' file.
          Dim file As String = $"{ Application.StartupPath}\Data\StatsAchats_{StartDate:yyyyMMdd}_{EndDate:yyyyMMdd}.csv"

          sbCsv.Clear()

          ' Ten header columns. Longueur comes from Taille1, separate from Taille.
          sbCsv.AppendLine("Magasin;Date;Code barre;Modèle;Couleur;Taille;Longueur;Qte;P.A.;P.V.")

          For Each l1 In req

            ' Placeholders {0} to {9} follow the header order.
            Dim Ligne = String.Format("{0};{1:dd/MM/yyyy};{2};{3};{4};{5};{6};{7};{8};{9}", l1.magasin, l1.date,
                                      l1.codeB_EAN, l1.modele, l1.couleur, l1.taille, l1.longueur,
                                      l1.quantite, l1.prixAchat, l1.prixVente)

            sbCsv.AppendLine(Ligne)

            Application.DoEvents()
          Next
          IO.File.WriteAllText(file, sbCsv.ToString(), Text.Encoding.Default)
          ' At most one path is ever added here.
          sb.AppendLine(file)
        End If

        frmWait.Hide()

        If sb.Length Then
          Using frm As New frmExtendedMessage
            frm.Add(sb.ToString(), frmExtendedMessage.MessageLevel.Info)
            frm.ShowDialog("Résultat de l'export des stats achats", "Voici la liste des fichiers générés:")
          End Using
        Else
          SyvozaMessage.Show("Aucune stat d'achat n'a été trouvée sur la période", "Export des stats achats")
        End If

      Catch ex As Exception
        frmWait.Hide()
        ' The inner exception keeps the original error.
        Throw New cTools.SyvozaException("Erreur lors de l'export des stats achats", ex)
      End Try

    End Using
  End Sub

  ''' <summary>
  ''' Fills a fresh list through AddModuleAssociatedFiles, then hands it to the host updater
  ''' together with this module's assembly.
  ''' </summary>
  Public Shared Sub UpdateExtModule()
    'mise à jour du module et de ses fichiers associés par l'hôte
    Dim associatedFiles As New List(Of cExtModuleAssociatedFile)
    AddModuleAssociatedFiles(associatedFiles)

    ' GetType(frmDetail).Assembly identifies the assembly that contains this class, which is what
    ' is passed to the updater.
    cExtModuleUpdater.UpdateModule(GetType(frmDetail).Assembly, associatedFiles)
  End Sub

End Class
