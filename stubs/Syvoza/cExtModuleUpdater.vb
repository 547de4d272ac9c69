' Stand-in for the host program's ext module updater: copies a module's DLL and its associated
' files from the host's update folder into the host's folder (where the module was loaded from)
' when they are newer. Not the host's code.
Imports System.Configuration
Imports System.IO
Imports System.Reflection
Imports Syvoza.slTools

Namespace slBase.extDefs

  Public Class cExtModuleUpdater

    ''' <summary>The update folder, from the host's settings (relative to the host's folder, or absolute).</summary>
    Public Shared Property UpdateFolder As String = ConfigurationManager.AppSettings("UpdateFolder")

    Public Shared Sub UpdateModule(extModule As Assembly, associatedFiles As List(Of cExtModuleAssociatedFile))
      Const title = "Mise à jour du module"
      If String.IsNullOrEmpty(UpdateFolder) OrElse Not Directory.Exists(Path.Combine(Application.StartupPath, UpdateFolder)) Then
        SyvozaMessage.Show($"Le dossier de mise à jour '{UpdateFolder}' est introuvable.", title)
        Return
      End If

      Dim hostFolder = Path.GetDirectoryName(extModule.Location)
      Dim updated As New List(Of String)
      For Each name In {Path.GetFileName(extModule.Location)}.Concat(associatedFiles.Select(Function(f) f.FileName))
        Dim newFile = Path.Combine(Application.StartupPath, UpdateFolder, name)
        Dim target = Path.Combine(hostFolder, name)
        If File.Exists(newFile) AndAlso (Not File.Exists(target) OrElse File.GetLastWriteTimeUtc(newFile) > File.GetLastWriteTimeUtc(target)) Then
          ' The running host has the file loaded: it is moved aside and replaced, not rewritten.
          If File.Exists(target & ".old") Then File.Delete(target & ".old")
          If File.Exists(target) Then File.Move(target, target & ".old")
          File.Copy(newFile, target)
          updated.Add(name)
        End If
      Next

      If updated.Count = 0 Then
        SyvozaMessage.Show("Le module est à jour.", title)
      Else
        SyvozaMessage.Show("Fichiers mis à jour (pris en compte au prochain démarrage) :" & vbCrLf & String.Join(vbCrLf, updated), title)
      End If
    End Sub

  End Class

End Namespace
