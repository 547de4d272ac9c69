' Stand-in for the host program's ext module definitions (Syvoza.slBase.extDefs): what a module
' hands to the host. Not the host's code.
Namespace slBase.extDefs

  ''' <summary>
  ''' A ribbon entry of a module (in the tab and group given): a button that calls the frmDetail
  ''' method it names, or a separator. The stand-in keeps what its window shows.
  ''' </summary>
  Public Class cMenuDest
    Public ReadOnly Property Text As String
    Public ReadOnly Property MethodName As String
    Public ReadOnly Property Image As Image
    Public ReadOnly Property ToolTip As String

    Public Sub New(tab As String, group As String, text As String, methodName As String, image As Image, toolTip As String)
      Me.Text = text
      Me.MethodName = methodName
      Me.Image = image
      Me.ToolTip = toolTip
    End Sub

    ''' <summary>A separator.</summary>
    Public Sub New(tab As String, group As String)
    End Sub

    Public ReadOnly Property IsSeparator As Boolean
      Get
        Return MethodName Is Nothing
      End Get
    End Property
  End Class

  ''' <summary>A file that comes with a module and is updated with it.</summary>
  Public Class cExtModuleAssociatedFile
    Public Property FileName As String
  End Class

End Namespace
