Option Strict On
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Data.Linq
Imports System.Data.Linq.Mapping


Partial Public Class dcExportDataContext
	Inherits System.Data.Linq.DataContext
	
	Private Shared mappingSource As System.Data.Linq.Mapping.MappingSource = New AttributeMappingSource()
	
	Public Sub New(ByVal connection As String)
		MyBase.New(connection, mappingSource)
	End Sub
	
	Public ReadOnly Property FournMags() As System.Data.Linq.Table(Of FournMag)
		Get
			Return Me.GetTable(Of FournMag)
		End Get
	End Property
	
	Public ReadOnly Property LivraisonRetours() As System.Data.Linq.Table(Of LivraisonRetour)
		Get
			Return Me.GetTable(Of LivraisonRetour)
		End Get
	End Property
	
	Public ReadOnly Property LigneLivr() As System.Data.Linq.Table(Of LigneLivr)
		Get
			Return Me.GetTable(Of LigneLivr)
		End Get
	End Property
	
	Public ReadOnly Property Logs() As System.Data.Linq.Table(Of Log)
		Get
			Return Me.GetTable(Of Log)
		End Get
	End Property
	
	Public ReadOnly Property TicketLignes() As System.Data.Linq.Table(Of TicketLigne)
		Get
			Return Me.GetTable(Of TicketLigne)
		End Get
	End Property
	
	Public ReadOnly Property Tickets() As System.Data.Linq.Table(Of Ticket)
		Get
			Return Me.GetTable(Of Ticket)
		End Get
	End Property
	
	Public ReadOnly Property Caisses() As System.Data.Linq.Table(Of Caisse)
		Get
			Return Me.GetTable(Of Caisse)
		End Get
	End Property
	
	Public ReadOnly Property TicketReglements() As System.Data.Linq.Table(Of TicketReglement)
		Get
			Return Me.GetTable(Of TicketReglement)
		End Get
	End Property
	
	Public ReadOnly Property StatAchats() As System.Data.Linq.Table(Of StatAchat)
		Get
			Return Me.GetTable(Of StatAchat)
		End Get
	End Property
End Class

<Global.System.Data.Linq.Mapping.TableAttribute(Name:="dbo.FournMag")>  _
Public Class FournMag
	Implements System.ComponentModel.INotifyPropertyChanging, System.ComponentModel.INotifyPropertyChanged
	
	Private Shared emptyChangingEventArgs As PropertyChangingEventArgs = New PropertyChangingEventArgs(String.Empty)
	
	Private _id As Integer
	
	Private _type As Byte
	
	Private _raison_sociale As String
	
	Private _LivraisonRetours As EntitySet(Of LivraisonRetour)
	
	Private _LivraisonRetours1 As EntitySet(Of LivraisonRetour)
	
	Private _StatAchat As EntitySet(Of StatAchat)
	
	Public Sub New()
		MyBase.New
		Me._LivraisonRetours = New EntitySet(Of LivraisonRetour)(AddressOf Me.attach_LivraisonRetours, AddressOf Me.detach_LivraisonRetours)
		Me._LivraisonRetours1 = New EntitySet(Of LivraisonRetour)(AddressOf Me.attach_LivraisonRetours1, AddressOf Me.detach_LivraisonRetours1)
		Me._StatAchat = New EntitySet(Of StatAchat)(AddressOf Me.attach_StatAchat, AddressOf Me.detach_StatAchat)
	End Sub
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_id", AutoSync:=AutoSync.OnInsert, DbType:="Int NOT NULL IDENTITY", IsPrimaryKey:=true, IsDbGenerated:=true)>  _
	Public Property id() As Integer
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
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_type", DbType:="TinyInt NOT NULL")>  _
	Public Property type() As Byte
		Get
			Return Me._type
		End Get
		Set
			If ((Me._type = value)  _
						= false) Then
				Me.SendPropertyChanging
				Me._type = value
				Me.SendPropertyChanged("type")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_raison_sociale", DbType:="VarChar(50)")>  _
	Public Property raison_sociale() As String
		Get
			Return Me._raison_sociale
		End Get
		Set
			If (String.Equals(Me._raison_sociale, value) = false) Then
				Me.SendPropertyChanging
				Me._raison_sociale = value
				Me.SendPropertyChanged("raison_sociale")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="FournMag_LivraisonRetour", Storage:="_LivraisonRetours", ThisKey:="id", OtherKey:="idMag")>  _
	Public Property LivraisonRetours() As EntitySet(Of LivraisonRetour)
		Get
			Return Me._LivraisonRetours
		End Get
		Set
			Me._LivraisonRetours.Assign(value)
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="FournMag_LivraisonRetour1", Storage:="_LivraisonRetours1", ThisKey:="id", OtherKey:="idFourn")>  _
	Public Property LivraisonRetours1() As EntitySet(Of LivraisonRetour)
		Get
			Return Me._LivraisonRetours1
		End Get
		Set
			Me._LivraisonRetours1.Assign(value)
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="FournMag_StatAchat", Storage:="_StatAchat", ThisKey:="id", OtherKey:="idMag")>  _
	Public Property StatAchat() As EntitySet(Of StatAchat)
		Get
			Return Me._StatAchat
		End Get
		Set
			Me._StatAchat.Assign(value)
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
			RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
		End If
	End Sub
	
	Private Sub attach_LivraisonRetours(ByVal entity As LivraisonRetour)
		Me.SendPropertyChanging
		entity.FournMag = Me
	End Sub
	
	Private Sub detach_LivraisonRetours(ByVal entity As LivraisonRetour)
		Me.SendPropertyChanging
		entity.FournMag = Nothing
	End Sub
	
	Private Sub attach_LivraisonRetours1(ByVal entity As LivraisonRetour)
		Me.SendPropertyChanging
		entity.FournMag1 = Me
	End Sub
	
	Private Sub detach_LivraisonRetours1(ByVal entity As LivraisonRetour)
		Me.SendPropertyChanging
		entity.FournMag1 = Nothing
	End Sub
	
	Private Sub attach_StatAchat(ByVal entity As StatAchat)
		Me.SendPropertyChanging
		entity.FournMag = Me
	End Sub
	
	Private Sub detach_StatAchat(ByVal entity As StatAchat)
		Me.SendPropertyChanging
		entity.FournMag = Nothing
	End Sub
End Class

<Global.System.Data.Linq.Mapping.TableAttribute(Name:="dbo.Caisse")>  _
Public Class Caisse
	Implements System.ComponentModel.INotifyPropertyChanging, System.ComponentModel.INotifyPropertyChanged
	
	Private Shared emptyChangingEventArgs As PropertyChangingEventArgs = New PropertyChangingEventArgs(String.Empty)
	
	Private _id As Integer
	
	Private _idMag As Integer
	
	Private _Tickets As EntitySet(Of Ticket)
	
	Public Sub New()
		MyBase.New
		Me._Tickets = New EntitySet(Of Ticket)(AddressOf Me.attach_Tickets, AddressOf Me.detach_Tickets)
	End Sub
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_id", AutoSync:=AutoSync.OnInsert, DbType:="Int NOT NULL IDENTITY", IsPrimaryKey:=true, IsDbGenerated:=true)>  _
	Public Property id() As Integer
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
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_idMag", DbType:="Int NOT NULL")>  _
	Public Property idMag() As Integer
		Get
			Return Me._idMag
		End Get
		Set
			If ((Me._idMag = value)  _
						= false) Then
				Me.SendPropertyChanging
				Me._idMag = value
				Me.SendPropertyChanged("idMag")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="Caisse_Ticket", Storage:="_Tickets", ThisKey:="id", OtherKey:="idCaisse")>  _
	Public Property Tickets() As EntitySet(Of Ticket)
		Get
			Return Me._Tickets
		End Get
		Set
			Me._Tickets.Assign(value)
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
			RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
		End If
	End Sub
	
	Private Sub attach_Tickets(ByVal entity As Ticket)
		Me.SendPropertyChanging
		entity.Caisse = Me
	End Sub
	
	Private Sub detach_Tickets(ByVal entity As Ticket)
		Me.SendPropertyChanging
		entity.Caisse = Nothing
	End Sub
End Class
