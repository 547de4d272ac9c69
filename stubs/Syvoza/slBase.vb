' Stand-in for the host program's base library (Syvoza.slBase): the dialogs and settings that
' the module uses, plain Windows Forms. Not the host's code.
Imports System.Configuration
Imports Syvoza.slConnect

Namespace slBase

  ''' <summary>The host's base form for dialogs.</summary>
  Public Class frmBaseDlg
    Inherits Form

    Public Sub New()
      FormBorderStyle = FormBorderStyle.FixedDialog
      StartPosition = FormStartPosition.CenterScreen
      MaximizeBox = False
      MinimizeBox = False
      ShowInTaskbar = False
    End Sub

    ''' <summary>Adds a button that closes the dialog with the given result.</summary>
    Friend Function AddButton(name As String, text As String, result As DialogResult, x As Integer, y As Integer) As Button
      Dim bt As New Button With {.Name = name, .Text = text, .DialogResult = result, .Location = New Point(x, y)}
      Controls.Add(bt)
      Return bt
    End Function
  End Class

  ''' <summary>Non-modal window showing what a long task is doing.</summary>
  Public Class frmStatus
    Inherits Form

    Private ReadOnly lblStatus As New Label With {.Dock = DockStyle.Fill, .TextAlign = ContentAlignment.MiddleCenter}

    Public Sub New()
      FormBorderStyle = FormBorderStyle.FixedToolWindow
      StartPosition = FormStartPosition.CenterScreen
      ClientSize = New Size(360, 60)
      Text = "Veuillez patienter"
      Controls.Add(lblStatus)
    End Sub

    Public Overloads Sub Show(text As String)
      lblStatus.Text = text
      MyBase.Show()
      Refresh()
    End Sub
  End Class

  ''' <summary>Period dialog: StartDate is the first day at 00:00:00, EndDate the last day at 23:59:59.</summary>
  Public Class frmEnterDates
    Inherits frmBaseDlg

    Private ReadOnly dtpDebut As New DateTimePicker With {.Name = "dtpDebut", .Format = DateTimePickerFormat.Short, .Location = New Point(50, 12)}
    Private ReadOnly dtpFin As New DateTimePicker With {.Name = "dtpFin", .Format = DateTimePickerFormat.Short, .Location = New Point(50, 42)}

    Public Sub New()
      Text = "Choix de la période"
      ClientSize = New Size(270, 110)
      dtpDebut.Value = Date.Today.AddMonths(-1)
      dtpFin.Value = Date.Today
      Controls.Add(New Label With {.Text = "Du :", .Location = New Point(12, 15), .AutoSize = True})
      Controls.Add(New Label With {.Text = "Au :", .Location = New Point(12, 45), .AutoSize = True})
      Controls.Add(dtpDebut)
      Controls.Add(dtpFin)
      AcceptButton = AddButton("btOK", "OK", DialogResult.OK, 100, 76)
      CancelButton = AddButton("btCancel", "Annuler", DialogResult.Cancel, 183, 76)
    End Sub

    Public ReadOnly Property StartDate As DateTime
      Get
        Return dtpDebut.Value.Date
      End Get
    End Property

    Public ReadOnly Property EndDate As DateTime
      Get
        Return dtpFin.Value.Date.AddDays(1).AddSeconds(-1)
      End Get
    End Property
  End Class

  ''' <summary>Result dialog: a header above the text added with Add.</summary>
  Public Class frmExtendedMessage
    Inherits frmBaseDlg

    Public Enum MessageLevel
      Info
    End Enum

    Private ReadOnly lblHeader As New Label With {.Name = "lblHeader", .Location = New Point(12, 9), .AutoSize = True}
    Private ReadOnly txtMessage As New TextBox With {.Name = "txtMessage", .Multiline = True, .ReadOnly = True, .ScrollBars = ScrollBars.Both, .WordWrap = False, .Location = New Point(12, 30), .Size = New Size(560, 200)}

    Public Sub New()
      ClientSize = New Size(584, 270)
      Controls.Add(lblHeader)
      Controls.Add(txtMessage)
      AcceptButton = AddButton("btOK", "OK", DialogResult.OK, 497, 238)
    End Sub

    Public Sub Add(text As String, level As MessageLevel)
      txtMessage.AppendText(text)
    End Sub

    Public Overloads Function ShowDialog(title As String, header As String) As DialogResult
      Text = title
      lblHeader.Text = header
      Return ShowDialog()
    End Function
  End Class

  ''' <summary>The host's global settings.</summary>
  Public Class defs
    Public Shared gDBConfigMgr As New cDBConfigMgr With {.cxString = ConfigurationManager.AppSettings("cxString")}
  End Class

End Namespace
