' Stand-in for the host program's tools library (Syvoza.slTools). Not the host's code.
Imports Syvoza.slBase

Namespace slTools

  Public Class cTools

    ''' <summary>The host's exception: a message for the user around the error that caused it.</summary>
    Public Class SyvozaException
      Inherits Exception

      Public Sub New(message As String, inner As Exception)
        MyBase.New(message, inner)
      End Sub
    End Class

  End Class

  ''' <summary>The host's message box.</summary>
  Public Class SyvozaMessage
    Public Shared Sub Show(text As String, title As String)
      Using frm As New frmMessage(text, title)
        frm.ShowDialog()
      End Using
    End Sub

    Private Class frmMessage
      Inherits frmBaseDlg

      Public Sub New(text As String, title As String)
        Me.Text = title
        ClientSize = New Size(400, 100)
        Controls.Add(New Label With {.Name = "lblMessage", .Text = text, .Location = New Point(12, 12), .Size = New Size(376, 45)})
        AcceptButton = AddButton("btOK", "OK", DialogResult.OK, 313, 66)
      End Sub
    End Class
  End Class

End Namespace
