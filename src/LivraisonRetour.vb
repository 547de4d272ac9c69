' Maps each row of the dbo.LivraisonRetour table to an object that LINQ to SQL can query, track
' and save. Each scalar column property writes a private field, and only on a real change it
' raises PropertyChanging before the write and PropertyChanged after it, which change tracking and
' bound views rely on. Two references to FournMag, one keyed by idMag and one by idFourn, and a
' collection of LigneLivr rows keyed by their idLivr are kept consistent from both sides. The
' constructor must create the collection and the two references before any association property is
' touched.
Option Strict Off
Option Explicit On

Imports System
Imports System.Collections.Generic
Imports System.ComponentModel
Imports System.Data
Imports System.Data.Linq
Imports System.Data.Linq.Mapping
Imports System.Linq.Expressions



<Table(Name:="dbo.LivraisonRetour")>  _
Public Class LivraisonRetour
    Implements INotifyPropertyChanging, INotifyPropertyChanged
    
    ''' <summary>
    ''' One shared instance is passed with every PropertyChanging event, so listeners learn that the
    ''' object is about to change but never which property, and no arguments object is allocated per
    ''' write.
    ''' </summary>
    Private Shared emptyChangingEventArgs As PropertyChangingEventArgs = New PropertyChangingEventArgs(String.Empty)
    
    Private _id As Integer
    
    Private _type As Byte
    
    Private _idMag As Integer
    
    Private _idFourn As System.Nullable(Of Integer)
    
    Private _numero As String
    
    Private _dateLivr As Date
    
    Private _remise As System.Nullable(Of Decimal)
    
    Private _pointe As System.Nullable(Of Byte)
    
    Private _comRetro As System.Nullable(Of Decimal)
    
    Private _idFact As System.Nullable(Of Integer)
    
    Private _idCom As System.Nullable(Of Integer)
    
    Private _obs As String
    
    Private _totAtypique As System.Nullable(Of Decimal)
    
    Private _tempo As Boolean
    
    Private _etatChange As System.Nullable(Of Byte)
    
    Private _idZoneTransport As System.Nullable(Of Integer)
    
    Private _idMouvementEntrepot As System.Nullable(Of Integer)
    
    Private _LigneLivr As EntitySet(Of LigneLivr)
    
    Private _FournMag As EntityRef(Of FournMag)
    
    Private _FournMag1 As EntityRef(Of FournMag)
    
    ''' <summary>
    ''' The database fills this identity column on insert and AutoSync.OnInsert copies the new value
    ''' back afterwards, so a new object reads 0 until it has been submitted.
    ''' </summary>
    <Column(Storage:="_id", AutoSync:=AutoSync.OnInsert, DbType:="Int NOT NULL IDENTITY", IsPrimaryKey:=true, IsDbGenerated:=true)>  _
    Public Property id() As Integer
        Get
            Return Me._id
        End Get
        Set
            ' Value-type properties compare with = and skip both events when nothing changes, so
            ' assigning the same number twice raises nothing the second time.
            If ((Me._id = value)  _
                        = false) Then
                Me.SendPropertyChanging
                Me._id = value
                Me.SendPropertyChanged("id")
            End If
        End Set
    End Property
    
    <Column(Storage:="_type", DbType:="TinyInt NOT NULL")>  _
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
    
    <Column(Storage:="_idMag", DbType:="Int NOT NULL")>  _
    Public Property idMag() As Integer
        Get
            Return Me._idMag
        End Get
        Set
            If ((Me._idMag = value)  _
                        = false) Then
                ' Once the FournMag reference has been loaded or assigned, the key can only move
                ' through the FournMag property; changing idMag directly would leave the reference
                ' on another row, so it throws ForeignKeyReferenceAlreadyHasValueException. On a
                ' new object whose reference was never touched, setting idMag works.
                If Me._FournMag.HasLoadedOrAssignedValue Then
                    Throw New ForeignKeyReferenceAlreadyHasValueException()
                End If
                Me.SendPropertyChanging
                Me._idMag = value
                Me.SendPropertyChanged("idMag")
            End If
        End Set
    End Property
    
    <Column(Storage:="_idFourn", DbType:="Int")>  _
    Public Property idFourn() As System.Nullable(Of Integer)
        Get
            Return Me._idFourn
        End Get
        Set
            ' Nullable.Equals counts two Nothing values as equal and Nothing against a number as
            ' unequal, so 5 to Nothing or Nothing to 5 raises the events while Nothing to Nothing
            ' does not.
            If (Me._idFourn.Equals(value) = false) Then
                ' Same guard as idMag, tied to the second FournMag reference, the one keyed by
                ' idFourn.
                If Me._FournMag1.HasLoadedOrAssignedValue Then
                    Throw New ForeignKeyReferenceAlreadyHasValueException()
                End If
                Me.SendPropertyChanging
                Me._idFourn = value
                Me.SendPropertyChanged("idFourn")
            End If
        End Set
    End Property
    
    <Column(Storage:="_numero", DbType:="VarChar(10)")>  _
    Public Property numero() As String
        Get
            Return Me._numero
        End Get
        Set
            ' The shared String.Equals accepts Nothing on either side and compares ordinally and
            ' case-sensitively, so changing "a" to "A" counts as a change.
            If (String.Equals(Me._numero, value) = false) Then
                Me.SendPropertyChanging
                Me._numero = value
                Me.SendPropertyChanged("numero")
            End If
        End Set
    End Property
    
    <Column(Storage:="_dateLivr", DbType:="DateTime NOT NULL")>  _
    Public Property dateLivr() As Date
        Get
            Return Me._dateLivr
        End Get
        Set
            If ((Me._dateLivr = value)  _
                        = false) Then
                Me.SendPropertyChanging
                Me._dateLivr = value
                Me.SendPropertyChanged("dateLivr")
            End If
        End Set
    End Property
    
    ''' <summary>
    ''' Decimal(5,2) keeps three digits before the point and two after, so the largest value it
    ''' holds is 999.99; comRetro uses the same type.
    ''' </summary>
    <Column(Storage:="_remise", DbType:="Decimal(5,2)")>  _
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
    
    <Column(Storage:="_pointe", DbType:="TinyInt")>  _
    Public Property pointe() As System.Nullable(Of Byte)
        Get
            Return Me._pointe
        End Get
        Set
            If (Me._pointe.Equals(value) = false) Then
                Me.SendPropertyChanging
                Me._pointe = value
                Me.SendPropertyChanged("pointe")
            End If
        End Set
    End Property
    
    <Column(Storage:="_comRetro", DbType:="Decimal(5,2)")>  _
    Public Property comRetro() As System.Nullable(Of Decimal)
        Get
            Return Me._comRetro
        End Get
        Set
            If (Me._comRetro.Equals(value) = false) Then
                Me.SendPropertyChanging
                Me._comRetro = value
                Me.SendPropertyChanged("comRetro")
            End If
        End Set
    End Property
    
    <Column(Storage:="_idFact", DbType:="Int")>  _
    Public Property idFact() As System.Nullable(Of Integer)
        Get
            Return Me._idFact
        End Get
        Set
            If (Me._idFact.Equals(value) = false) Then
                Me.SendPropertyChanging
                Me._idFact = value
                Me.SendPropertyChanged("idFact")
            End If
        End Set
    End Property
    
    <Column(Storage:="_idCom", DbType:="Int")>  _
    Public Property idCom() As System.Nullable(Of Integer)
        Get
            Return Me._idCom
        End Get
        Set
            If (Me._idCom.Equals(value) = false) Then
                Me.SendPropertyChanging
                Me._idCom = value
                Me.SendPropertyChanged("idCom")
            End If
        End Set
    End Property
    
    <Column(Storage:="_obs", DbType:="VarChar(300)")>  _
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
    
    ''' <summary>
    ''' Decimal(19,2) allows seventeen digits before the point and two after.
    ''' </summary>
    <Column(Storage:="_totAtypique", DbType:="Decimal(19,2)")>  _
    Public Property totAtypique() As System.Nullable(Of Decimal)
        Get
            Return Me._totAtypique
        End Get
        Set
            If (Me._totAtypique.Equals(value) = false) Then
                Me.SendPropertyChanging
                Me._totAtypique = value
                Me.SendPropertyChanged("totAtypique")
            End If
        End Set
    End Property
    
    ''' <summary>
    ''' Bit NOT NULL maps to a non-nullable Boolean, so a new object starts as False.
    ''' </summary>
    <Column(Storage:="_tempo", DbType:="Bit NOT NULL")>  _
    Public Property tempo() As Boolean
        Get
            Return Me._tempo
        End Get
        Set
            If ((Me._tempo = value)  _
                        = false) Then
                Me.SendPropertyChanging
                Me._tempo = value
                Me.SendPropertyChanged("tempo")
            End If
        End Set
    End Property
    
    <Column(Storage:="_etatChange", DbType:="TinyInt")>  _
    Public Property etatChange() As System.Nullable(Of Byte)
        Get
            Return Me._etatChange
        End Get
        Set
            If (Me._etatChange.Equals(value) = false) Then
                Me.SendPropertyChanging
                Me._etatChange = value
                Me.SendPropertyChanged("etatChange")
            End If
        End Set
    End Property
    
    <Column(Storage:="_idZoneTransport", DbType:="Int")>  _
    Public Property idZoneTransport() As System.Nullable(Of Integer)
        Get
            Return Me._idZoneTransport
        End Get
        Set
            If (Me._idZoneTransport.Equals(value) = false) Then
                Me.SendPropertyChanging
                Me._idZoneTransport = value
                Me.SendPropertyChanged("idZoneTransport")
            End If
        End Set
    End Property
    
    <Column(Storage:="_idMouvementEntrepot", DbType:="Int")>  _
    Public Property idMouvementEntrepot() As System.Nullable(Of Integer)
        Get
            Return Me._idMouvementEntrepot
        End Get
        Set
            If (Me._idMouvementEntrepot.Equals(value) = false) Then
                Me.SendPropertyChanging
                Me._idMouvementEntrepot = value
                Me.SendPropertyChanged("idMouvementEntrepot")
            End If
        End Set
    End Property
    
    ''' <summary>
    ''' Assigning a collection keeps the existing EntitySet instance and copies the given items into
    ''' it through Assign, so the attach and detach callbacks set up in the constructor stay wired.
    ''' </summary>
    <Association(Name:="LivraisonRetour_LigneLivr", Storage:="_LigneLivr", ThisKey:="id", OtherKey:="idLivr")>  _
    Public Property LigneLivr() As EntitySet(Of LigneLivr)
        Get
            Return Me._LigneLivr
        End Get
        Set
            Me._LigneLivr.Assign(value)
        End Set
    End Property
    
    ''' <summary>
    ''' ThisKey idMag and OtherKey id link this row to the FournMag whose id equals idMag;
    ''' IsForeignKey marks this side as the one holding the key.
    ''' </summary>
    <Association(Name:="FournMag_LivraisonRetour", Storage:="_FournMag", ThisKey:="idMag", OtherKey:="id", IsForeignKey:=true)>  _
    Public Property FournMag() As FournMag
        Get
            Return Me._FournMag.Entity
        End Get
        Set
            Dim previousValue As FournMag = Me._FournMag.Entity
            ' The second test lets a set go through on a reference never loaded or assigned even
            ' when the new value equals the current Nothing, so assigning Nothing to a fresh
            ' object still marks the reference as assigned and resets idMag.
            If ((Object.Equals(previousValue, value) = false)  _
                        OrElse (Me._FournMag.HasLoadedOrAssignedValue = false)) Then
                Me.SendPropertyChanging
                If (Not (previousValue) Is Nothing) Then
                    ' The reference is cleared before the removal so that, if removing from the
                    ' old parent's collection calls back into this setter, the call finds the
                    ' previous value already Nothing on an assigned reference and returns without
                    ' recursing.
                    Me._FournMag.Entity = Nothing
                    previousValue.LivraisonRetours.Remove(Me)
                End If
                Me._FournMag.Entity = value
                If (Not (value) Is Nothing) Then
                    ' Adding to the new parent's collection keeps the reverse side in step. The
                    ' key field is then written directly, bypassing the idMag setter and its
                    ' guard, and no PropertyChanged is raised for idMag itself. Example: assigning
                    ' a FournMag with id 7 removes this row from the old parent's
                    ' LivraisonRetours, adds it to the new one's and sets idMag to 7.
                    value.LivraisonRetours.Add(Me)
                    Me._idMag = value.id
                Else
                    ' idMag is not nullable, so clearing the reference sets the key to 0 rather
                    ' than Nothing.
                    Me._idMag = CType(Nothing,Integer)
                End If
                Me.SendPropertyChanged("FournMag")
            End If
        End Set
    End Property
    
    ''' <summary>
    ''' Second link to the FournMag table, this time through idFourn; its reverse collection on
    ''' FournMag is LivraisonRetours1, not LivraisonRetours.
    ''' </summary>
    <Association(Name:="FournMag_LivraisonRetour1", Storage:="_FournMag1", ThisKey:="idFourn", OtherKey:="id", IsForeignKey:=true)>  _
    Public Property FournMag1() As FournMag
        Get
            Return Me._FournMag1.Entity
        End Get
        Set
            Dim previousValue As FournMag = Me._FournMag1.Entity
            If ((Object.Equals(previousValue, value) = false)  _
                        OrElse (Me._FournMag1.HasLoadedOrAssignedValue = false)) Then
                Me.SendPropertyChanging
                If (Not (previousValue) Is Nothing) Then
                    Me._FournMag1.Entity = Nothing
                    previousValue.LivraisonRetours1.Remove(Me)
                End If
                Me._FournMag1.Entity = value
                If (Not (value) Is Nothing) Then
                    value.LivraisonRetours1.Add(Me)
                    Me._idFourn = value.id
                Else
                    ' idFourn is nullable, so unlike with FournMag, clearing this reference leaves
                    ' the key as Nothing rather than 0.
                    Me._idFourn = CType(Nothing,Integer?)
                End If
                Me.SendPropertyChanged("FournMag1")
            End If
        End Set
    End Property
    
    Public Event PropertyChanging As PropertyChangingEventHandler Implements INotifyPropertyChanging.PropertyChanging
    
    Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged
    
    ''' <summary>
    ''' The EntitySet receives attach and detach callbacks so that adding or removing a LigneLivr
    ''' updates that line's back-reference. The two EntityRef values start with nothing loaded or
    ''' assigned, which is what lets idMag and idFourn be set freely on a new object.
    ''' </summary>
    Public Sub New()
        MyBase.New
        Me._LigneLivr = New EntitySet(Of LigneLivr)(AddressOf Me.attach_LigneLivr, AddressOf Me.detach_LigneLivr)
        Me._FournMag = New EntityRef(Of FournMag)
        Me._FournMag1 = New EntityRef(Of FournMag)
    End Sub
    
    Protected Overridable Sub SendPropertyChanging()
        ' PropertyChangingEvent is the delegate behind the event and is Nothing while no handler
        ' is subscribed, in which case nothing is raised.
        If ((Not (Me.PropertyChangingEvent) Is Nothing)  _
                    = true) Then
            RaiseEvent PropertyChanging(Me, emptyChangingEventArgs)
        End If
    End Sub
    
    Protected Overridable Sub SendPropertyChanged(ByVal propertyName As [String])
        If ((Not (Me.PropertyChangedEvent) Is Nothing)  _
                    = true) Then
            ' Unlike the changing event, each changed event gets new arguments carrying the
            ' property name.
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
        End If
    End Sub
    
    ''' <summary>
    ''' Called by the LigneLivr EntitySet when a line is added: signals that this object is
    ''' changing, then points the line's LivraisonRetour reference at this object.
    ''' </summary>
    Private Sub attach_LigneLivr(ByVal entity As LigneLivr)
        Me.SendPropertyChanging
        entity.LivraisonRetour = Me
    End Sub
    
    ''' <summary>
    ''' Called when a line leaves the set; setting the line's LivraisonRetour to Nothing drops its
    ''' link to this row.
    ''' </summary>
    Private Sub detach_LigneLivr(ByVal entity As LigneLivr)
        Me.SendPropertyChanging
        entity.LivraisonRetour = Nothing
    End Sub
End Class
