' Maps the dbo.Ticket table for LINQ to SQL and exposes each column as a property. Each setter
' raises PropertyChanging before a real change and PropertyChanged after it, so a DataContext
' tracking the object can record its original state. The ticket's TicketLigne and TicketReglement
' children are held in EntitySets whose attach and detach callbacks set each child's Ticket
' back-reference. The parent Caisse is held in an EntityRef that keeps idCaisse in step. idCaisse
' can be set directly only until a Caisse has been loaded or assigned; after that the key changes
' through the Caisse property.
Imports System.Data.Linq
Imports System.Data.Linq.Mapping
Imports System.ComponentModel

<Table(Name:="dbo.Ticket")> _
Public Class Ticket
	Implements INotifyPropertyChanging, INotifyPropertyChanged
	
	''' <summary>
	''' One shared instance with an empty property name serves every PropertyChanging raise, so no
	''' arguments object is built per change.
	''' </summary>
	Private Shared emptyChangingEventArgs As PropertyChangingEventArgs = New PropertyChangingEventArgs(String.Empty)
	
	Private _id As Integer
	
	Private _idCaisse As Integer
	
	Private _idVendeur As Integer
	
	Private _montant As Decimal
	
	Private _nomClient As String
	
	Private _optionTicket As System.Nullable(Of Integer)
	
	Private _heure As Date
	
	Private _idFidel As System.Nullable(Of Integer)
	
	Private _obs As String
	
	Private _detaxeInfo As String
	
	''' <summary>
	''' Lines of this ticket, matched by their idTicket against this ticket's id.
	''' </summary>
	Private _TicketLignes As EntitySet(Of TicketLigne)
	
	Private _TicketReglement As EntitySet(Of TicketReglement)
	
	''' <summary>
	''' HasLoadedOrAssignedValue on this reference decides whether idCaisse may still be set
	''' directly.
	''' </summary>
	Private _Caisse As EntityRef(Of Caisse)
	
	Public Sub New()
		MyBase.New
		' The attach and detach callbacks run when an entity enters or leaves each set, pointing
		' the child's Ticket back-reference at this object or at Nothing.
		Me._TicketLignes = New EntitySet(Of TicketLigne)(AddressOf Me.attach_TicketLignes, AddressOf Me.detach_TicketLignes)
		Me._TicketReglement = New EntitySet(Of TicketReglement)(AddressOf Me.attach_TicketReglement, AddressOf Me.detach_TicketReglement)
		' Starts with nothing loaded or assigned, so idCaisse can be set by key until Caisse is
		' touched.
		Me._Caisse = CType(Nothing,EntityRef(Of Caisse))
	End Sub
	
	''' <summary>
	''' The database assigns id, and AutoSync.OnInsert copies the generated value back after insert,
	''' so a new Ticket reads 0 until it is submitted.
	''' </summary>
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_id", AutoSync:=AutoSync.OnInsert, DbType:="Int NOT NULL IDENTITY", IsPrimaryKey:=true, IsDbGenerated:=true)>  _
	Public Property id() As Integer
		Get
			Return Me._id
		End Get
		Set
			' Every scalar setter follows this order: skip when unchanged, raise PropertyChanging,
			' store, then raise PropertyChanged with the column name. Assigning the same value
			' raises no event.
			If ((Me._id = value)  _
						= false) Then
				Me.SendPropertyChanging
				Me._id = value
				Me.SendPropertyChanged("id")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_idCaisse", DbType:="Int NOT NULL")>  _
	Public Property idCaisse() As Integer
		Get
			Return Me._idCaisse
		End Get
		Set
			If ((Me._idCaisse = value)  _
						= false) Then
				' Once a Caisse object is loaded or assigned, the key may change only through the
				' Caisse property; setting it here would leave the key and the object disagreeing.
				If Me._Caisse.HasLoadedOrAssignedValue Then
					Throw New ForeignKeyReferenceAlreadyHasValueException
				End If
				Me.SendPropertyChanging
				Me._idCaisse = value
				Me.SendPropertyChanged("idCaisse")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_idVendeur", DbType:="Int NOT NULL")>  _
	Public Property idVendeur() As Integer
		Get
			Return Me._idVendeur
		End Get
		Set
			If ((Me._idVendeur = value)  _
						= false) Then
				Me.SendPropertyChanging
				Me._idVendeur = value
				Me.SendPropertyChanged("idVendeur")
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
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_nomClient", DbType:="VarChar(30)")>  _
	Public Property nomClient() As String
		Get
			Return Me._nomClient
		End Get
		Set
			' The shared String.Equals accepts Nothing on either side. Nothing and an empty string
			' count as different, so switching between them raises both events.
			If (String.Equals(Me._nomClient, value) = false) Then
				Me.SendPropertyChanging
				Me._nomClient = value
				Me.SendPropertyChanged("nomClient")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_optionTicket", DbType:="Int")>  _
	Public Property optionTicket() As System.Nullable(Of Integer)
		Get
			Return Me._optionTicket
		End Get
		Set
			' Nullable Equals treats two empty values as equal, while an empty value and 0 differ.
			If (Me._optionTicket.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._optionTicket = value
				Me.SendPropertyChanged("optionTicket")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_heure", DbType:="DateTime NOT NULL")>  _
	Public Property heure() As Date
		Get
			Return Me._heure
		End Get
		Set
			If ((Me._heure = value)  _
						= false) Then
				Me.SendPropertyChanging
				Me._heure = value
				Me.SendPropertyChanged("heure")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_idFidel", DbType:="Int")>  _
	Public Property idFidel() As System.Nullable(Of Integer)
		Get
			Return Me._idFidel
		End Get
		Set
			If (Me._idFidel.Equals(value) = false) Then
				Me.SendPropertyChanging
				Me._idFidel = value
				Me.SendPropertyChanged("idFidel")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_obs", DbType:="VarChar(255)")>  _
	Public Property obs() As String
		Get
			Return Me._obs
		End Get
		Set
			If (String.Equals(Me._obs, value) = false) Then
				Me.SendPropertyChanging
				Me._obs = value
				Me.SendPropertyChanged("obs")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_detaxeInfo", DbType:="VarChar(255)")>  _
	Public Property detaxeInfo() As String
		Get
			Return Me._detaxeInfo
		End Get
		Set
			If (String.Equals(Me._detaxeInfo, value) = false) Then
				Me.SendPropertyChanging
				Me._detaxeInfo = value
				Me.SendPropertyChanged("detaxeInfo")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="Ticket_TicketLigne", Storage:="_TicketLignes", ThisKey:="id", OtherKey:="idTicket")>  _
	Public Property TicketLignes() As EntitySet(Of TicketLigne)
		Get
			Return Me._TicketLignes
		End Get
		Set
			' Assign replaces the set's contents, so children entering or leaving pass through
			' attach_TicketLignes and detach_TicketLignes.
			Me._TicketLignes.Assign(value)
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="Ticket_TicketReglement", Storage:="_TicketReglement", ThisKey:="id", OtherKey:="idTicket")>  _
	Public Property TicketReglement() As EntitySet(Of TicketReglement)
		Get
			Return Me._TicketReglement
		End Get
		Set
			Me._TicketReglement.Assign(value)
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="Caisse_Ticket", Storage:="_Caisse", ThisKey:="idCaisse", OtherKey:="id", IsForeignKey:=true)>  _
	Public Property Caisse() As Caisse
		Get
			Return Me._Caisse.Entity
		End Get
		Set
			Dim previousValue As Caisse = Me._Caisse.Entity
			' The second test lets the first assignment through even when it equals the current
			' empty entity, which marks the reference as assigned.
			If ((Object.Equals(previousValue, value) = false)  _
						OrElse (Me._Caisse.HasLoadedOrAssignedValue = false)) Then
				Me.SendPropertyChanging
				If (Not (previousValue) Is Nothing) Then
					' The reference is cleared before the old Caisse's collection drops this
					' ticket, so a callback from that collection that sets Caisse to Nothing finds
					' nothing left to change.
					Me._Caisse.Entity = Nothing
					previousValue.Tickets.Remove(Me)
				End If
				Me._Caisse.Entity = value
				If (Not (value) Is Nothing) Then
					value.Tickets.Add(Me)
					' The key is copied without raising PropertyChanged for idCaisse. For example,
					' assigning a Caisse whose id is 3 sets idCaisse to 3, and only Caisse is
					' reported.
					Me._idCaisse = value.id
				Else
					' CType(Nothing, Integer) is 0, so clearing Caisse leaves idCaisse at 0.
					Me._idCaisse = CType(Nothing,Integer)
				End If
				Me.SendPropertyChanged("Caisse")
			End If
		End Set
	End Property
	
	Public Event PropertyChanging As PropertyChangingEventHandler Implements INotifyPropertyChanging.PropertyChanging
	
	Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged
	
	Protected Overridable Sub SendPropertyChanging()
		If (Not (Me.PropertyChangingEvent) Is Nothing) Then
			' Raised before the field changes, so listeners still see the old value.
			RaiseEvent PropertyChanging(Me, emptyChangingEventArgs)
		End If
	End Sub
	
	Protected Overridable Sub SendPropertyChanged(ByVal propertyName As String)
		If (Not (Me.PropertyChangedEvent) Is Nothing) Then
			RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
		End If
	End Sub
	
	Private Sub attach_TicketLignes(ByVal entity As TicketLigne)
		' Runs when a line joins TicketLignes. The ticket is reported as changing, then the line's
		' Ticket setter stores this ticket and copies its id into idTicket.
		Me.SendPropertyChanging
		entity.Ticket = Me
	End Sub
	
	Private Sub detach_TicketLignes(ByVal entity As TicketLigne)
		Me.SendPropertyChanging
		' The line's Ticket setter also resets its idTicket to 0.
		entity.Ticket = Nothing
	End Sub
	
	Private Sub attach_TicketReglement(ByVal entity As TicketReglement)
		Me.SendPropertyChanging
		' Payments get the same back-reference handling as lines, through their own Ticket
		' property.
		entity.Ticket = Me
	End Sub
	
	Private Sub detach_TicketReglement(ByVal entity As TicketReglement)
		Me.SendPropertyChanging
		entity.Ticket = Nothing
	End Sub
End Class
