Option Strict Off
Option Explicit On

<Global.System.Data.Linq.Mapping.TableAttribute(Name:="dbo.TypeRemise")>  _
Public Class TypeRemise
	Implements System.ComponentModel.INotifyPropertyChanging, System.ComponentModel.INotifyPropertyChanged
	
	Private _id As Short
	
	Private _nom As String
	
	Private _visible As Boolean
	
	Private _TicketLigne As System.Data.Linq.EntitySet(Of TicketLigne)
	
	Private Shared emptyChangingEventArgs As System.ComponentModel.PropertyChangingEventArgs = New System.ComponentModel.PropertyChangingEventArgs(String.Empty)
	
	Public Sub New()
		MyBase.New
		Me._TicketLigne = New System.Data.Linq.EntitySet(Of TicketLigne)(AddressOf Me.attach_TicketLigne, AddressOf Me.detach_TicketLigne)
	End Sub
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_id", DbType:="SmallInt NOT NULL", IsPrimaryKey:=true)>  _
	Public Property id() As Short
		Get
			Return Me._id
		End Get
		Set
			If ((Me._id = value)  _
						= false) Then
				Me.SendPropertyChanging
				Me._id = value
				Me.SendPropertyChanged("id")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_nom", DbType:="VarChar(30) NOT NULL", CanBeNull:=false)>  _
	Public Property nom() As String
		Get
			Return Me._nom
		End Get
		Set
			If (String.Equals(Me._nom, value) = false) Then
				Me.SendPropertyChanging
				Me._nom = value
				Me.SendPropertyChanged("nom")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_visible", DbType:="Bit NOT NULL")>  _
	Public Property visible() As Boolean
		Get
			Return Me._visible
		End Get
		Set
			If ((Me._visible = value)  _
						= false) Then
				Me.SendPropertyChanging
				Me._visible = value
				Me.SendPropertyChanged("visible")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="TypeRemise_TicketLigne", Storage:="_TicketLigne", ThisKey:="id", OtherKey:="idTypeRemise")>  _
	Public Property TicketLigne() As System.Data.Linq.EntitySet(Of TicketLigne)
		Get
			Return Me._TicketLigne
		End Get
		Set
			Me._TicketLigne.Assign(value)
		End Set
	End Property
	
	Public Event PropertyChanging As System.ComponentModel.PropertyChangingEventHandler Implements System.ComponentModel.INotifyPropertyChanging.PropertyChanging
	
	Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
	
	Protected Overridable Sub SendPropertyChanging()
		If ((Me.PropertyChangingEvent Is Nothing)  _
					= false) Then
			RaiseEvent PropertyChanging(Me, emptyChangingEventArgs)
		End If
		
	End Sub
	
	Protected Overridable Sub SendPropertyChanged(ByVal propertyName As String)
		If ((Me.PropertyChangedEvent Is Nothing)  _
					= false) Then
			RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
		End If
		
	End Sub
	
	Private Sub attach_TicketLigne(ByVal entity As TicketLigne)
		Me.SendPropertyChanging
		entity.TypeRemise = Me
	End Sub
	
	Private Sub detach_TicketLigne(ByVal entity As TicketLigne)
		Me.SendPropertyChanging
		entity.TypeRemise = Nothing
	End Sub
End Class
