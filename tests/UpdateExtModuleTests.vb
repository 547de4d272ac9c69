Imports System.IO
Imports extExportData
Imports Syvoza.slBase.extDefs
Imports Xunit

Public Class UpdateExtModuleTests

  <Fact>
  Public Sub CopiesANewerModuleDllFromTheUpdateFolderAndNothingWhenNoneIsNewer()
    Dim hostDll = GetType(frmDetail).Assembly.Location
    ' The update folder points at a temporary folder holding a copy of the built module DLL.
    cExtModuleUpdater.UpdateFolder = Path.Combine(Path.GetTempPath(), "extExportData-update")
    Directory.CreateDirectory(cExtModuleUpdater.UpdateFolder)
    Dim newDll = Path.Combine(cExtModuleUpdater.UpdateFolder, "extExportData.dll")
    File.Copy(hostDll, newDll, True)
    ' The host DLL is made an hour older than the copy, and any .old file left by an earlier run
    ' is removed, so the first run has to update.
    File.SetLastWriteTime(hostDll, Date.Now.AddHours(-2))
    File.SetLastWriteTime(newDll, Date.Now.AddHours(-1))
    File.Delete(hostDll & ".old")

    Dim shown = TestHost.RunExport(AddressOf frmDetail.UpdateExtModule, Nothing, Nothing)

    Assert.Contains("extExportData.dll", shown)
    ' After the update, a .old file sits beside the host DLL, and the host DLL is at least as
    ' recent as the copy.
    Assert.True(File.Exists(hostDll & ".old"))
    Assert.True(File.GetLastWriteTime(hostDll) >= File.GetLastWriteTime(newDll))

    File.Delete(hostDll & ".old")
    ' With the host no longer older, the second run copies nothing, reports that the module is up
    ' to date and leaves no .old file.
    shown = TestHost.RunExport(AddressOf frmDetail.UpdateExtModule, Nothing, Nothing)

    Assert.Equal("Mise à jour du module" & vbLf & "Le module est à jour.", shown)
    Assert.False(File.Exists(hostDll & ".old"))
  End Sub

End Class
