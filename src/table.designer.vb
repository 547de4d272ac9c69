Option Strict On
Option Explicit On

Imports System
Imports System.Collections.Generic
Imports System.ComponentModel
Imports System.Data
Imports System.Data.Linq
Imports System.Data.Linq.Mapping
Imports System.Linq.Expressions


<Global.System.Data.Linq.Mapping.TableAttribute(Name:="dbo.SousCategorie")>  _
Public Class SousCategorie
	Implements System.ComponentModel.INotifyPropertyChanging, System.ComponentModel.INotifyPropertyChanged
	
	Private Shared emptyChangingEventArgs As PropertyChangingEventArgs = New PropertyChangingEventArgs(String.Empty)
	
	Private _id As Integer
	
	Private _nom As String
	
	Private _idCat As Integer
	
	Private _Model As EntitySet(Of Model)
	
	Private _Categorie As EntityRef(Of Categorie)
	
	Public Sub New()
		MyBase.New
		Me._Model = New EntitySet(Of Model)(AddressOf Me.attach_Model, AddressOf Me.detach_Model)
		Me._Categorie = CType(Nothing,EntityRef(Of Categorie))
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
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_nom", DbType:="VarChar(50) NOT NULL", CanBeNull:=false)>  _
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
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_idCat", DbType:="Int NOT NULL")>  _
	Public Property idCat() As Integer
		Get
			Return Me._idCat
		End Get
		Set
			If ((Me._idCat = value)  _
						= false) Then
				If Me._Categorie.HasLoadedOrAssignedValue Then
					Throw New System.Data.Linq.ForeignKeyReferenceAlreadyHasValueException
				End If
				Me.SendPropertyChanging
				Me._idCat = value
				Me.SendPropertyChanged("idCat")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="SousCategorie_Model", Storage:="_Model", ThisKey:="id", OtherKey:="idSCat")>  _
	Public Property Model() As EntitySet(Of Model)
		Get
			Return Me._Model
		End Get
		Set
			Me._Model.Assign(value)
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="Categorie_SousCategorie", Storage:="_Categorie", ThisKey:="idCat", OtherKey:="id", IsForeignKey:=true, DeleteOnNull:=true, DeleteRule:="CASCADE")>  _
	Public Property Categorie() As Categorie
		Get
			Return Me._Categorie.Entity
		End Get
		Set
			Dim previousValue As Categorie = Me._Categorie.Entity
			If ((Object.Equals(previousValue, value) = false)  _
						OrElse (Me._Categorie.HasLoadedOrAssignedValue = false)) Then
				Me.SendPropertyChanging
				If (Not (previousValue) Is Nothing) Then
					Me._Categorie.Entity = Nothing
					previousValue.SousCategorie.Remove(Me)
				End If
				Me._Categorie.Entity = value
				If (Not (value) Is Nothing) Then
					value.SousCategorie.Add(Me)
					Me._idCat = value.id
				Else
					Me._idCat = CType(Nothing,Integer)
				End If
				Me.SendPropertyChanged("Categorie")
			End If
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
	
	Private Sub attach_Model(ByVal entity As Model)
		Me.SendPropertyChanging
		entity.SousCategorie = Me
	End Sub
	
	Private Sub detach_Model(ByVal entity As Model)
		Me.SendPropertyChanging
		entity.SousCategorie = Nothing
	End Sub
End Class

<Global.System.Data.Linq.Mapping.TableAttribute(Name:="dbo.Categorie")>  _
Public Class Categorie
	Implements System.ComponentModel.INotifyPropertyChanging, System.ComponentModel.INotifyPropertyChanged
	
	Private Shared emptyChangingEventArgs As PropertyChangingEventArgs = New PropertyChangingEventArgs(String.Empty)
	
	Private _id As Integer
	
	Private _nom As String
	
	Private _IdTva As Integer
	
	Private _compteNat As String
	
	Private _compteExport As String
	
	Private _compteCE As String
	
	Private _compteFRExo As String
	
	Private _SousCategorie As EntitySet(Of SousCategorie)
	
	Public Sub New()
		MyBase.New
		Me._SousCategorie = New EntitySet(Of SousCategorie)(AddressOf Me.attach_SousCategorie, AddressOf Me.detach_SousCategorie)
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
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_nom", DbType:="VarChar(50) NOT NULL", CanBeNull:=false)>  _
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
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_IdTva", DbType:="Int NOT NULL")>  _
	Public Property IdTva() As Integer
		Get
			Return Me._IdTva
		End Get
		Set
			If ((Me._IdTva = value)  _
						= false) Then
				Me.SendPropertyChanging
				Me._IdTva = value
				Me.SendPropertyChanged("IdTva")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_compteNat", DbType:="VarChar(13)")>  _
	Public Property compteNat() As String
		Get
			Return Me._compteNat
		End Get
		Set
			If (String.Equals(Me._compteNat, value) = false) Then
				Me.SendPropertyChanging
				Me._compteNat = value
				Me.SendPropertyChanged("compteNat")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_compteExport", DbType:="VarChar(13)")>  _
	Public Property compteExport() As String
		Get
			Return Me._compteExport
		End Get
		Set
			If (String.Equals(Me._compteExport, value) = false) Then
				Me.SendPropertyChanging
				Me._compteExport = value
				Me.SendPropertyChanged("compteExport")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_compteCE", DbType:="VarChar(13)")>  _
	Public Property compteCE() As String
		Get
			Return Me._compteCE
		End Get
		Set
			If (String.Equals(Me._compteCE, value) = false) Then
				Me.SendPropertyChanging
				Me._compteCE = value
				Me.SendPropertyChanged("compteCE")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_compteFRExo", DbType:="VarChar(13)")>  _
	Public Property compteFRExo() As String
		Get
			Return Me._compteFRExo
		End Get
		Set
			If (String.Equals(Me._compteFRExo, value) = false) Then
				Me.SendPropertyChanging
				Me._compteFRExo = value
				Me.SendPropertyChanged("compteFRExo")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="Categorie_SousCategorie", Storage:="_SousCategorie", ThisKey:="id", OtherKey:="idCat")>  _
	Public Property SousCategorie() As EntitySet(Of SousCategorie)
		Get
			Return Me._SousCategorie
		End Get
		Set
			Me._SousCategorie.Assign(value)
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
	
	Private Sub attach_SousCategorie(ByVal entity As SousCategorie)
		Me.SendPropertyChanging
		entity.Categorie = Me
	End Sub
	
	Private Sub detach_SousCategorie(ByVal entity As SousCategorie)
		Me.SendPropertyChanging
		entity.Categorie = Nothing
	End Sub
End Class

<Global.System.Data.Linq.Mapping.TableAttribute(Name:="dbo.TicketReglement")>  _
Public Class TicketReglement
	Implements System.ComponentModel.INotifyPropertyChanging, System.ComponentModel.INotifyPropertyChanged
	
	Private Shared emptyChangingEventArgs As PropertyChangingEventArgs = New PropertyChangingEventArgs(String.Empty)
	
	Private _id As Long
	
	Private _idTicket As Integer
	
	Private _libelle As String
	
	Private _idTypeRegl As Byte
	
	Private _montant As Decimal
	
	Private _montantDevise As System.Nullable(Of Decimal)
	
	Private _date As System.Nullable(Of Date)
	
	Private _Ticket As EntityRef(Of Ticket)
	
	Public Sub New()
		MyBase.New
		Me._Ticket = CType(Nothing,EntityRef(Of Ticket))
	End Sub
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_id", AutoSync:=AutoSync.OnInsert, DbType:="BigInt NOT NULL IDENTITY", IsPrimaryKey:=true, IsDbGenerated:=true)>  _
	Public Property id() As Long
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
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_idTicket", DbType:="Int NOT NULL")>  _
	Public Property idTicket() As Integer
		Get
			Return Me._idTicket
		End Get
		Set
			If ((Me._idTicket = value)  _
						= false) Then
				If Me._Ticket.HasLoadedOrAssignedValue Then
					Throw New System.Data.Linq.ForeignKeyReferenceAlreadyHasValueException
				End If
				Me.SendPropertyChanging
				Me._idTicket = value
				Me.SendPropertyChanged("idTicket")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_libelle", DbType:="VarChar(30) NOT NULL", CanBeNull:=false)>  _
	Public Property libelle() As String
		Get
			Return Me._libelle
		End Get
		Set
			If (String.Equals(Me._libelle, value) = false) Then
				Me.SendPropertyChanging
				Me._libelle = value
				Me.SendPropertyChanged("libelle")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_idTypeRegl", DbType:="TinyInt NOT NULL")>  _
	Public Property idTypeRegl() As Byte
		Get
			Return Me._idTypeRegl
		End Get
		Set
			If ((Me._idTypeRegl = value)  _
						= false) Then
				Me.SendPropertyChanging
				Me._idTypeRegl = value
				Me.SendPropertyChanged("idTypeRegl")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_montant", DbType:="Decimal(19,2) NOT NULL")>  _
	Public Property montant() As Decimal
		Get
			Return Me._montant
		End Get
		Set
			If ((Me._montant = value)  _
						= false) Then
				Me.SendPropertyChanging
				Me._montant = value
				Me.SendPropertyChanged("montant")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_montantDevise", DbType:="Decimal(19,2)")>  _
	Public Property montantDevise() As System.Nullable(Of Decimal)
		Get
			Return Me._montantDevise
		End Get
		Set
			If (Me._montantDevise.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._montantDevise = value
				Me.SendPropertyChanged("montantDevise")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Name:="date", Storage:="_date", DbType:="DateTime")>  _
	Public Property [date]() As System.Nullable(Of Date)
		Get
			Return Me._date
		End Get
		Set
			If (Me._date.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._date = value
				Me.SendPropertyChanged("[date]")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="Ticket_TicketReglement", Storage:="_Ticket", ThisKey:="idTicket", OtherKey:="id", IsForeignKey:=true, DeleteOnNull:=true, DeleteRule:="CASCADE")>  _
	Public Property Ticket() As Ticket
		Get
			Return Me._Ticket.Entity
		End Get
		Set
			Dim previousValue As Ticket = Me._Ticket.Entity
			If ((Object.Equals(previousValue, value) = false)  _
						OrElse (Me._Ticket.HasLoadedOrAssignedValue = false)) Then
				Me.SendPropertyChanging
				If (Not (previousValue) Is Nothing) Then
					Me._Ticket.Entity = Nothing
					previousValue.TicketReglement.Remove(Me)
				End If
				Me._Ticket.Entity = value
				If (Not (value) Is Nothing) Then
					value.TicketReglement.Add(Me)
					Me._idTicket = value.id
				Else
					Me._idTicket = CType(Nothing,Integer)
				End If
				Me.SendPropertyChanged("Ticket")
			End If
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
End Class

<Global.System.Data.Linq.Mapping.TableAttribute(Name:="dbo.couleur")>  _
Public Class couleur
	Implements System.ComponentModel.INotifyPropertyChanging, System.ComponentModel.INotifyPropertyChanged
	
	Private Shared emptyChangingEventArgs As PropertyChangingEventArgs = New PropertyChangingEventArgs(String.Empty)
	
	Private _id As Integer
	
	Private _nom As String
	
	Private _Articles As EntitySet(Of Article)
	
	Private _StatAchat As EntitySet(Of StatAchat)
	
	Public Sub New()
		MyBase.New
		Me._Articles = New EntitySet(Of Article)(AddressOf Me.attach_Articles, AddressOf Me.detach_Articles)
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
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_nom", DbType:="VarChar(25) NOT NULL", CanBeNull:=false)>  _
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
	
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="couleur_Article", Storage:="_Articles", ThisKey:="id", OtherKey:="idCoul")>  _
	Public Property Articles() As EntitySet(Of Article)
		Get
			Return Me._Articles
		End Get
		Set
			Me._Articles.Assign(value)
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="couleur_StatAchat", Storage:="_StatAchat", ThisKey:="id", OtherKey:="idCoul")>  _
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
	
	Private Sub attach_Articles(ByVal entity As Article)
		Me.SendPropertyChanging
		entity.couleur = Me
	End Sub
	
	Private Sub detach_Articles(ByVal entity As Article)
		Me.SendPropertyChanging
		entity.couleur = Nothing
	End Sub
	
	Private Sub attach_StatAchat(ByVal entity As StatAchat)
		Me.SendPropertyChanging
		entity.couleur = Me
	End Sub
	
	Private Sub detach_StatAchat(ByVal entity As StatAchat)
		Me.SendPropertyChanging
		entity.couleur = Nothing
	End Sub
End Class
