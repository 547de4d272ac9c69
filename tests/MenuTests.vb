Imports extExportData
Imports Syvoza.slBase.extDefs
Imports Xunit

Public Class MenuTests

  <Fact>
  Public Sub AddMenuItems_RegistersTheExportsTheSeparatorAndTheUpdateInOrder()
    Dim buttons As New List(Of cMenuDest)

    frmDetail.AddMenuItems(buttons)

    ' The five exports come first, then a separator that names no method, then the module update.
    Assert.Equal(New String() {"ExportLignesVente", "ExportVentes", "ExportStatA", "ExportRetroDetail", "ExportRetro", Nothing, "UpdateExtModule"},
                 buttons.Select(Function(b) b.MethodName))
    Assert.True(buttons(5).IsSeparator)
    ' The host calls the Public Shared method of frmDetail that each entry names.
    Assert.All(buttons.Where(Function(b) Not b.IsSeparator),
               Sub(b)
                 Assert.NotNull(b.Image)
                 ' Each other entry has an image and names a Public Shared method of frmDetail
                 ' that takes no arguments.
                 Assert.NotNull(GetType(frmDetail).GetMethod(b.MethodName, Reflection.BindingFlags.Public Or Reflection.BindingFlags.Static, Nothing, Type.EmptyTypes, Nothing))
               End Sub)
  End Sub

  <Fact>
  Public Sub AddModuleAssociatedFiles_RefusesNothing()
    ' A Nothing list is refused rather than ignored.
    Assert.Throws(Of ArgumentNullException)(Sub() frmDetail.AddModuleAssociatedFiles(Nothing))
  End Sub

End Class
