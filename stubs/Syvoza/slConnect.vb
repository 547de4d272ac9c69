' Stand-in for the host program's connection library (Syvoza.slConnect). Not the host's code.
Namespace slConnect

  ''' <summary>The database settings: the SQL Server connection string.</summary>
  Public Class cDBConfigMgr
    Public Property cxString As String
  End Class

End Namespace
