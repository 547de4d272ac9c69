' Maps the dbo.TicketLigne table, one line of a ticket, with change notification on every setter
' in the same way as the ticket. Three parent references, Ticket, Article and TypeRemise, are each
' held in an EntityRef. Each reference setter keeps the matching key column in step and moves the
' line between the old and new parent's collections. Each key column refuses a direct change once
' its reference holds a loaded or assigned object. Clearing Ticket marks the line for deletion
' rather than leaving it without a ticket.
Imports System.Data.Linq
Imports System.Data.Linq.Mapping
Imports System.ComponentModel

<Table(Name:="dbo.TicketLigne")> _
Public Class TicketLigne
	Implements INotifyPropertyChanging, INotifyPropertyChanged
	
	''' <summary>
	''' One empty-name arguments instance is shared by every PropertyChanging raise of this class.
	''' </summary>
	Private Shared emptyChangingEventArgs As PropertyChangingEventArgs = New PropertyChangingEventArgs(String.Empty)
	
	''' <summary>
	''' BigInt key, so line ids use Long while ticket ids use Integer.
	''' </summary>
	Private _id As Long
	
	Private _idTicket As Integer
	
	Private _idArticle As Long
	
	Private _pVente As Decimal
	
	''' <summary>
	''' An empty remise is distinct from 0; the nullable comparison in the setter keeps them apart.
	''' </summary>
	Private _remise As System.Nullable(Of Decimal)
	
	Private _idTypeRemise As System.Nullable(Of Short)
	
	Private _TVA As Decimal
	
	Private _pAchat As Decimal
	
	''' <summary>
	''' Plain nullable column with no association here, so its setter needs no foreign-key guard.
	''' </summary>
	Private _idAncienArticle As System.Nullable(Of Long)
	
	''' <summary>
	''' Decimal(9,2) holds up to 9,999,999.99 with two decimals, so a quantity such as 1.5 fits.
	''' </summary>
	Private _quantite As Decimal
	
	Private _Ticket As EntityRef(Of Ticket)
	
	Private _Article As EntityRef(Of Article)
	
	''' <summary>
	''' Reference for the nullable idTypeRemise key; a line may have no TypeRemise at all.
	''' </summary>
	Private _TypeRemise As EntityRef(Of TypeRemise)
	
	Public Sub New()
		MyBase.New
		' All three references start with nothing loaded or assigned, so the key columns can be
		' set directly on a fresh line.
		Me._Ticket = CType(Nothing,EntityRef(Of Ticket))
		Me._Article = CType(Nothing,EntityRef(Of Article))
		Me._TypeRemise = CType(Nothing,EntityRef(Of TypeRemise))
	End Sub
	
	''' <summary>
	''' Generated by the database and copied back on insert; a new line reads 0 until then.
	''' </summary>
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
				' Once a Ticket is loaded or assigned, idTicket changes only through the Ticket
				' property.
				If Me._Ticket.HasLoadedOrAssignedValue Then
					Throw New ForeignKeyReferenceAlreadyHasValueException
				End If
				Me.SendPropertyChanging
				Me._idTicket = value
				Me.SendPropertyChanged("idTicket")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_idArticle", DbType:="BigInt NOT NULL")>  _
	Public Property idArticle() As Long
		Get
			Return Me._idArticle
		End Get
		Set
			If ((Me._idArticle = value)  _
						= false) Then
				' The same guard keeps idArticle and the Article object from disagreeing.
				If Me._Article.HasLoadedOrAssignedValue Then
					Throw New ForeignKeyReferenceAlreadyHasValueException
				End If
				Me.SendPropertyChanging
				Me._idArticle = value
				Me.SendPropertyChanged("idArticle")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_pVente", DbType:="Decimal(19,2) NOT NULL")>  _
	Public Property pVente() As Decimal
		Get
			Return Me._pVente
		End Get
		Set
			If ((Me._pVente = value)  _
						= false) Then
				Me.SendPropertyChanging
				Me._pVente = value
				Me.SendPropertyChanged("pVente")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_remise", DbType:="Decimal(19,2)")>  _
	Public Property remise() As System.Nullable(Of Decimal)
		Get
			Return Me._remise
		End Get
		Set
			If (Me._remise.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._remise = value
				Me.SendPropertyChanged("remise")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_idTypeRemise", DbType:="SmallInt")>  _
	Public Property idTypeRemise() As System.Nullable(Of Short)
		Get
			Return Me._idTypeRemise
		End Get
		Set
			' Nullable Equals is used because the key may be empty; changing from empty to 2
			' counts as a change.
			If (Me._idTypeRemise.Equals(value) = false) Then
				If Me._TypeRemise.HasLoadedOrAssignedValue Then
					Throw New ForeignKeyReferenceAlreadyHasValueException
				End If
				Me.SendPropertyChanging
				Me._idTypeRemise = value
				Me.SendPropertyChanged("idTypeRemise")
			End If
		End Set
	End Property
	
	''' <summary>
	''' Decimal(5,2) caps TVA at 999.99, with two decimal places.
	''' </summary>
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_TVA", DbType:="Decimal(5,2) NOT NULL")>  _
	Public Property TVA() As Decimal
		Get
			Return Me._TVA
		End Get
		Set
			If ((Me._TVA = value)  _
						= false) Then
				Me.SendPropertyChanging
				Me._TVA = value
				Me.SendPropertyChanged("TVA")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_pAchat", DbType:="Decimal(19,2) NOT NULL")>  _
	Public Property pAchat() As Decimal
		Get
			Return Me._pAchat
		End Get
		Set
			If ((Me._pAchat = value)  _
						= false) Then
				Me.SendPropertyChanging
				Me._pAchat = value
				Me.SendPropertyChanged("pAchat")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_idAncienArticle", DbType:="BigInt")>  _
	Public Property idAncienArticle() As System.Nullable(Of Long)
		Get
			Return Me._idAncienArticle
		End Get
		Set
			If (Me._idAncienArticle.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._idAncienArticle = value
				Me.SendPropertyChanged("idAncienArticle")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_quantite", DbType:="Decimal(9,2) NOT NULL")>  _
	Public Property quantite() As Decimal
		Get
			Return Me._quantite
		End Get
		Set
			If ((Me._quantite = value)  _
						= false) Then
				Me.SendPropertyChanging
				Me._quantite = value
				Me.SendPropertyChanged("quantite")
			End If
		End Set
	End Property
	
	''' <summary>
	''' DeleteOnNull means setting Ticket to Nothing marks this line for deletion at submit, in line
	''' with the cascade rule on the key.
	''' </summary>
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="Ticket_TicketLigne", Storage:="_Ticket", ThisKey:="idTicket", OtherKey:="id", IsForeignKey:=true, DeleteOnNull:=true, DeleteRule:="CASCADE")>  _
	Public Property Ticket() As Ticket
		Get
			Return Me._Ticket.Entity
		End Get
		Set
			Dim previousValue As Ticket = Me._Ticket.Entity
			' The test also passes when nothing is loaded yet, so a first assignment always
			' records the reference.
			If ((Object.Equals(previousValue, value) = false)  _
						OrElse (Me._Ticket.HasLoadedOrAssignedValue = false)) Then
				Me.SendPropertyChanging
				If (Not (previousValue) Is Nothing) Then
					' Cleared first so that a callback from the old ticket's collection sees no
					' reference left to change.
					Me._Ticket.Entity = Nothing
					previousValue.TicketLignes.Remove(Me)
				End If
				Me._Ticket.Entity = value
				If (Not (value) Is Nothing) Then
					value.TicketLignes.Add(Me)
					' Reads the ticket's current id, which is still 0 for a ticket not yet
					' inserted.
					Me._idTicket = value.id
				Else
					' Clearing Ticket sets idTicket to 0, the Integer default.
					Me._idTicket = CType(Nothing,Integer)
				End If
				Me.SendPropertyChanged("Ticket")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="Article_TicketLigne", Storage:="_Article", ThisKey:="idArticle", OtherKey:="id", IsForeignKey:=true)>  _
	Public Property Article() As Article
		Get
			Return Me._Article.Entity
		End Get
		Set
			Dim previousValue As Article = Me._Article.Entity
			If ((Object.Equals(previousValue, value) = false)  _
						OrElse (Me._Article.HasLoadedOrAssignedValue = false)) Then
				Me.SendPropertyChanging
				If (Not (previousValue) Is Nothing) Then
					Me._Article.Entity = Nothing
					' The line leaves the old article's TicketLignes before joining the new one.
					previousValue.TicketLignes.Remove(Me)
				End If
				Me._Article.Entity = value
				If (Not (value) Is Nothing) Then
					value.TicketLignes.Add(Me)
					Me._idArticle = value.id
				Else
					' idArticle is not nullable, so clearing Article leaves 0.
					Me._idArticle = CType(Nothing,Long)
				End If
				Me.SendPropertyChanged("Article")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="TypeRemise_TicketLigne", Storage:="_TypeRemise", ThisKey:="idTypeRemise", OtherKey:="id", IsForeignKey:=true)>  _
	Public Property TypeRemise() As TypeRemise
		Get
			Return Me._TypeRemise.Entity
		End Get
		Set
			Dim previousValue As TypeRemise = Me._TypeRemise.Entity
			If ((Object.Equals(previousValue, value) = false)  _
						OrElse (Me._TypeRemise.HasLoadedOrAssignedValue = false)) Then
				Me.SendPropertyChanging
				If (Not (previousValue) Is Nothing) Then
					Me._TypeRemise.Entity = Nothing
					' On TypeRemise the collection of lines is named TicketLigne, in the singular.
					previousValue.TicketLigne.Remove(Me)
				End If
				Me._TypeRemise.Entity = value
				If (Not (value) Is Nothing) Then
					value.TicketLigne.Add(Me)
					Me._idTypeRemise = value.id
				Else
					' Unlike Ticket and Article, the key here is nullable, so clearing TypeRemise
					' leaves idTypeRemise empty instead of 0.
					Me._idTypeRemise = CType(Nothing,System.Nullable(Of Short))
				End If
				Me.SendPropertyChanged("TypeRemise")
			End If
		End Set
	End Property
	
	Public Event PropertyChanging As PropertyChangingEventHandler Implements INotifyPropertyChanging.PropertyChanging
	
	Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged
	
	Protected Overridable Sub SendPropertyChanging()
		If (Not (Me.PropertyChangingEvent) Is Nothing) Then
			' Raised before any field changes, with the shared empty-name arguments.
			RaiseEvent PropertyChanging(Me, emptyChangingEventArgs)
		End If
	End Sub
	
	Protected Overridable Sub SendPropertyChanged(ByVal propertyName As String)
		If (Not (Me.PropertyChangedEvent) Is Nothing) Then
			' Raised after the store, with the name of the property that changed.
			RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
		End If
	End Sub
End Class
