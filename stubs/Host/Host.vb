' Stand-in for the host program: does the host's part for an ext module and no more. It creates
' its Data folder, loads extExportData.dll from its folder, lets the module register its menu
' entries, shows them as buttons and, on a click, calls the frmDetail method that the entry names.
Imports System.IO
Imports System.Reflection
Imports Syvoza.slBase.extDefs

Module Host

  Private frmDetail As Type

  Sub Main()
    Application.EnableVisualStyles()
    Directory.CreateDirectory(Path.Combine(Application.StartupPath, "Data"))
    frmDetail = Assembly.LoadFrom(Path.Combine(Application.StartupPath, "extExportData.dll")).GetType("extExportData.frmDetail", True)

    Dim buttons As New List(Of cMenuDest)
    Dim files As New List(Of cExtModuleAssociatedFile)
    frmDetail.GetMethod("InitModule").Invoke(Nothing, Nothing)
    frmDetail.GetMethod("AddMenuItems").Invoke(Nothing, {buttons})
    frmDetail.GetMethod("AddModuleAssociatedFiles").Invoke(Nothing, {files})

    Dim frm As New Form With {.Text = "Hôte - module extExportData", .ClientSize = New Size(720, 100)}
    Dim panel As New FlowLayoutPanel With {.Dock = DockStyle.Fill, .Padding = New Padding(6)}
    Dim tips As New ToolTip
    For Each entry In buttons
      If entry.IsSeparator Then
        panel.Controls.Add(New Label With {.Width = 16})
        Continue For
      End If
      Dim bt As New Button With {.Text = entry.Text, .Image = entry.Image, .TextImageRelation = TextImageRelation.ImageAboveText, .Size = New Size(100, 80)}
      Dim methodName = entry.MethodName
      tips.SetToolTip(bt, entry.ToolTip)
      AddHandler bt.Click, Sub() RunEntry(methodName)
      panel.Controls.Add(bt)
    Next
    frm.Controls.Add(panel)
    Application.Run(frm)
  End Sub

  ''' <summary>Calls the frmDetail method that a menu entry names; shows the error if one comes back.</summary>
  Private Sub RunEntry(methodName As String)
    Try
      frmDetail.GetMethod(methodName).Invoke(Nothing, Nothing)
    Catch ex As Exception
      Dim err = If(TypeOf ex Is TargetInvocationException, ex.InnerException, ex)
      MessageBox.Show(err.Message & If(err.InnerException Is Nothing, "", vbCrLf & err.InnerException.Message), methodName, MessageBoxButtons.OK, MessageBoxIcon.Error)
    End Try
  End Sub

End Module
