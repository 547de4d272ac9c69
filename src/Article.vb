' Maps one row of the dbo.Article table to an object tracked through System.Data.Linq, with keys
' to a model, a colour and a size, plus price, barcode and visibility columns. Every setter first
' compares the new value with the stored one, then raises PropertyChanging, writes the field and
' raises PropertyChanged, so only real changes notify. Each foreign key is held twice: as an
' integer column and as an EntityRef to the parent. The reference setters write the integer, and
' the integer setters refuse to change once the reference is set. The three child EntitySets call
' the attach and detach helpers, which set each child's Article so both ends of an association
' agree.
Imports slbase.bas
Imports slbase.BddCommun2
Imports System.Data.Linq
Imports System.Data.Common
Imports System.Data.Linq.Mapping

<Table(Name:="dbo.Article")>
Public Class Article
    Implements System.ComponentModel.INotifyPropertyChanging, System.ComponentModel.INotifyPropertyChanged

    ''' <summary>
    ''' Filled by the database on insert; a new object reports 0 until then.
    ''' </summary>
    Private _id As Long
    Private _idMod As Integer
    Private _idCoul As Integer
    Private _idTail As Integer
    ''' <summary>
    ''' Nullable because its Int column allows NULL; no association is declared for it here.
    ''' </summary>
    Private _idLong As System.Nullable(Of Integer)
    Private _dernierPA As Decimal
    Private _codeB_EAN As String
    Private _visible As System.Nullable(Of Boolean)
    ''' <summary>
    ''' Children whose idArticle or idArt column holds this id; each set runs the attach and detach
    ''' callbacks wired in the constructor.
    ''' </summary>
    Private _TicketLignes As EntitySet(Of TicketLigne)
    Private _StatAchat As EntitySet(Of StatAchat)
    Private _LigneLivr As EntitySet(Of LigneLivr)
    ''' <summary>
    ''' Parent objects behind idMod, idCoul and idTail; the property setters keep each reference and
    ''' its integer key in step.
    ''' </summary>
    Private _Model As EntityRef(Of Model)
    Private _couleur As EntityRef(Of couleur)
    Private _Taille As EntityRef(Of Taille)

    Public Event PropertyChanging As System.ComponentModel.PropertyChangingEventHandler Implements System.ComponentModel.INotifyPropertyChanging.PropertyChanging
    Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
    ''' <summary>
    ''' One shared instance with an empty property name serves every PropertyChanging raise, so
    ''' handlers learn that the object is changing but not which member.
    ''' </summary>
    Private Shared emptyChangingEventArgs As System.ComponentModel.PropertyChangingEventArgs = New System.ComponentModel.PropertyChangingEventArgs(String.Empty)

    Public Sub New()
        MyBase.New()
        ' Each set gets the callbacks it runs when an entity is added or removed, which is how the
        ' child's back reference gets set.
        Me._TicketLignes = New EntitySet(Of TicketLigne)(AddressOf Me.attach_TicketLignes, AddressOf Me.detach_TicketLignes)
        Me._StatAchat = New EntitySet(Of StatAchat)(AddressOf Me.attach_StatAchat, AddressOf Me.detach_StatAchat)
        Me._LigneLivr = New EntitySet(Of LigneLivr)(AddressOf Me.attach_LigneLivr, AddressOf Me.detach_LigneLivr)
        ' A default EntityRef holds no entity and reports HasLoadedOrAssignedValue as False, so
        ' the key setters below can change idMod, idCoul and idTail freely until a parent is
        ' attached.
        Me._Model = CType(Nothing, EntityRef(Of Model))
        Me._couleur = CType(Nothing, EntityRef(Of couleur))
        Me._Taille = CType(Nothing, EntityRef(Of Taille))
    End Sub

    ''' <summary>
    ''' IsDbGenerated with AutoSync OnInsert means the database assigns this BigInt identity, and
    ''' the value is read back into _id after the insert is submitted.
    ''' </summary>
    <Column(Storage:="_id", AutoSync:=AutoSync.OnInsert, DbType:="BigInt NOT NULL IDENTITY", IsPrimaryKey:=True, IsDbGenerated:=True)> _
    Public Property id() As Long
        Get
            Return Me._id
        End Get
        Set(ByVal value As Long)
            ' Assigning the current value raises no events at all.
            If ((Me._id = value) = False) Then
                ' PropertyChanging fires before the write, so a listener can still read the old
                ' value; PropertyChanged fires after it with the member name.
                Me.SendPropertyChanging()
                Me._id = value
                Me.SendPropertyChanged("id")
            End If
        End Set
    End Property

    <Column(Storage:="_idMod", DbType:="Int NOT NULL")> _
    Public Property idMod() As Integer
        Get
            Return Me._idMod
        End Get
        Set(ByVal value As Integer)
            If ((Me._idMod = value) = False) Then
                ' Once the Model reference is loaded or assigned, the key may change only through
                ' the Model property, so a direct change throws
                ' ForeignKeyReferenceAlreadyHasValueException instead of letting _idMod and the
                ' referenced model disagree.
                If Me._Model.HasLoadedOrAssignedValue Then
                    Throw New System.Data.Linq.ForeignKeyReferenceAlreadyHasValueException()
                End If
                Me.SendPropertyChanging()
                Me._idMod = value
                Me.SendPropertyChanged("idMod")
            End If
        End Set
    End Property

    <Column(Storage:="_idCoul", DbType:="Int NOT NULL")> _
    Public Property idCoul() As Integer
        Get
            Return Me._idCoul
        End Get
        Set(ByVal value As Integer)
            If ((Me._idCoul = value) = False) Then
                ' Same rule as idMod, tied to the couleur reference.
                If Me._couleur.HasLoadedOrAssignedValue Then
                    Throw New System.Data.Linq.ForeignKeyReferenceAlreadyHasValueException()
                End If
                Me.SendPropertyChanging()
                Me._idCoul = value
                Me.SendPropertyChanged("idCoul")
            End If
        End Set
    End Property

    <Column(Storage:="_idTail", DbType:="Int NOT NULL")> _
    Public Property idTail() As Integer
        Get
            Return Me._idTail
        End Get
        Set(ByVal value As Integer)
            If ((Me._idTail = value) = False) Then
                ' Same rule again, tied to the Taille reference.
                If Me._Taille.HasLoadedOrAssignedValue Then
                    Throw New System.Data.Linq.ForeignKeyReferenceAlreadyHasValueException()
                End If
                Me.SendPropertyChanging()
                Me._idTail = value
                Me.SendPropertyChanged("idTail")
            End If
        End Set
    End Property

    <Column(Storage:="_idLong", DbType:="Int")> _
    Public Property idLong() As System.Nullable(Of Integer)
        Get
            Return Me._idLong
        End Get
        Set(ByVal value As System.Nullable(Of Integer))
            ' Nullable.Equals treats two empty values as equal and an empty value as different
            ' from any number, so going from Nothing to 0 still raises the events.
            If (Me._idLong.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._idLong = value
                Me.SendPropertyChanged("idLong")
            End If
        End Set
    End Property

    <Column(Storage:="_dernierPA", DbType:="Decimal(19,2) NOT NULL")> _
    Public Property dernierPA() As Decimal
        Get
            Return Me._dernierPA
        End Get
        Set(ByVal value As Decimal)
            ' Decimal equality ignores trailing zeros, so setting 1.50 over 1.5 counts as no
            ' change; the Decimal(19,2) column holds two decimal places.
            If ((Me._dernierPA = value) = False) Then
                Me.SendPropertyChanging()
                Me._dernierPA = value
                Me.SendPropertyChanged("dernierPA")
            End If
        End Set
    End Property

    <Column(Storage:="_codeB_EAN", DbType:="VarChar(15)")> _
    Public Property codeB_EAN() As String
        Get
            Return Me._codeB_EAN
        End Get
        Set(ByVal value As String)
            ' The shared String.Equals accepts Nothing on either side without throwing, and it
            ' compares case-sensitively.
            If (String.Equals(Me._codeB_EAN, value) = False) Then
                Me.SendPropertyChanging()
                Me._codeB_EAN = value
                Me.SendPropertyChanged("codeB_EAN")
            End If
        End Set
    End Property

    <Column(Storage:="_visible", DbType:="Bit")> _
    Public Property visible() As System.Nullable(Of Boolean)
        Get
            Return Me._visible
        End Get
        Set(ByVal value As System.Nullable(Of Boolean))
            If (Me._visible.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._visible = value
                Me.SendPropertyChanged("visible")
            End If
        End Set
    End Property

    <Association(ThisKey:="id", OtherKey:="idArticle", Name:="Article_TicketLigne", Storage:="_TicketLignes")> _
    Public Property TicketLignes() As EntitySet(Of TicketLigne)
        Get
            Return Me._TicketLignes
        End Get
        Set(ByVal value As EntitySet(Of TicketLigne))
            ' Assign copies the given entities into the existing set instead of swapping the
            ' instance, so the attach and detach callbacks from the constructor remain wired.
            Me._TicketLignes.Assign(value)
        End Set
    End Property

    <Association(ThisKey:="id", OtherKey:="idArt", Name:="Article_StatAchat", Storage:="_StatAchat")> _
    Public Property StatAchat() As EntitySet(Of StatAchat)
        Get
            Return Me._StatAchat
        End Get
        Set(ByVal value As EntitySet(Of StatAchat))
            Me._StatAchat.Assign(value)
        End Set
    End Property

    <Association(ThisKey:="id", OtherKey:="idArt", Name:="Article_LigneLivr", Storage:="_LigneLivr")> _
    Public Property LigneLivr() As EntitySet(Of LigneLivr)
        Get
            Return Me._LigneLivr
        End Get
        Set(ByVal value As EntitySet(Of LigneLivr))
            Me._LigneLivr.Assign(value)
        End Set
    End Property

    <Association(Name:="Model_Article", Storage:="_Model", ThisKey:="idMod", OtherKey:="id", IsForeignKey:=True)> _
    Public Property Model() As Model
        Get
            Return Me._Model.Entity
        End Get
        Set(ByVal value As Model)
            Dim previousValue As Model = Me._Model.Entity
            ' The body runs when the model differs or when the reference has never been loaded or
            ' assigned, so even a first assignment of Nothing marks the reference as assigned and
            ' zeroes idMod.
            If ((Object.Equals(previousValue, value) = False) _
                        OrElse (Me._Model.HasLoadedOrAssignedValue = False)) Then
                Me.SendPropertyChanging()
                If (Not (previousValue) Is Nothing) Then
                    ' The reference is cleared before this article is removed from the old model's
                    ' set. That removal calls detach_Article, which sets Model to Nothing here
                    ' again; it finds Nothing already stored and the reference assigned, so it
                    ' does nothing instead of recursing.
                    Me._Model.Entity = Nothing
                    previousValue.Article.Remove(Me)
                End If
                ' The new model is stored before Add for the same reason: the model's attach
                ' callback assigns this same model back, which compares equal and stops.
                Me._Model.Entity = value
                If (Not (value) Is Nothing) Then
                    value.Article.Add(Me)
                    ' Example: a model with id 12 sets _idMod to 12, and assigning Nothing sets it
                    ' to 0. The field is written directly, so the idMod guard is bypassed and no
                    ' idMod event is raised.
                    Me._idMod = value.id
                Else
                    Me._idMod = 0
                End If
                Me.SendPropertyChanged("Model")
            End If
        End Set
    End Property

    <Association(Name:="couleur_Article", Storage:="_couleur", ThisKey:="idCoul", OtherKey:="id", IsForeignKey:=True)> _
    Public Property couleur() As couleur
        Get
            Return Me._couleur.Entity
        End Get
        Set(ByVal value As couleur)
            Dim previousValue As couleur = Me._couleur.Entity
            ' Same sequence as Model, against the colour's Articles collection, with idCoul
            ' following the colour's id or becoming 0.
            If ((Object.Equals(previousValue, value) = False) _
                        OrElse (Me._couleur.HasLoadedOrAssignedValue = False)) Then
                Me.SendPropertyChanging()
                If (Not (previousValue) Is Nothing) Then
                    Me._couleur.Entity = Nothing
                    previousValue.Articles.Remove(Me)
                End If
                Me._couleur.Entity = value
                If (Not (value) Is Nothing) Then
                    value.Articles.Add(Me)
                    Me._idCoul = value.id
                Else
                    Me._idCoul = 0
                End If
                Me.SendPropertyChanged("couleur")
            End If
        End Set
    End Property


    <Association(Name:="Taille_Article", Storage:="_Taille", ThisKey:="idTail", OtherKey:="id", IsForeignKey:=True)> _
    Public Property Taille() As Taille
        Get
            Return Me._Taille.Entity
        End Get
        Set(ByVal value As Taille)
            Dim previousValue As Taille = Me._Taille.Entity
            ' Same sequence for the size, keeping idTail equal to the size's id, or 0 when
            ' cleared.
            If ((Object.Equals(previousValue, value) = False) _
                        OrElse (Me._Taille.HasLoadedOrAssignedValue = False)) Then
                Me.SendPropertyChanging()
                If (Not (previousValue) Is Nothing) Then
                    Me._Taille.Entity = Nothing
                    previousValue.Articles.Remove(Me)
                End If
                Me._Taille.Entity = value
                If (Not (value) Is Nothing) Then
                    value.Articles.Add(Me)
                    Me._idTail = value.id
                Else
                    Me._idTail = 0
                End If
                Me.SendPropertyChanged("Taille")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Raises only when a handler is subscribed; PropertyChangingEvent is the hidden field Visual
    ''' Basic provides for the event.
    ''' </summary>
    Protected Overridable Sub SendPropertyChanging()
        If ((Me.PropertyChangingEvent Is Nothing) = False) Then
            RaiseEvent PropertyChanging(Me, emptyChangingEventArgs)
        End If
    End Sub

    ''' <summary>
    ''' A new args object carries the member name, unlike the shared empty one used for
    ''' PropertyChanging.
    ''' </summary>
    Protected Overridable Sub SendPropertyChanged(ByVal propertyName As String)
        If ((Me.PropertyChangedEvent Is Nothing) = False) Then
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End If
    End Sub

    ''' <summary>
    ''' Called when a ticket line is added to TicketLignes. Pointing the line's Article at this
    ''' article keeps both sides consistent, and this article raises PropertyChanging too, since its
    ''' collection changed.
    ''' </summary>
    Private Sub attach_TicketLignes(ByVal entity As TicketLigne)
        Me.SendPropertyChanging()
        entity.Article = Me
    End Sub

    ''' <summary>
    ''' Called on removal from TicketLignes; clearing the line's Article detaches it from this side.
    ''' </summary>
    Private Sub detach_TicketLignes(ByVal entity As TicketLigne)
        Me.SendPropertyChanging()
        entity.Article = Nothing
    End Sub

    ''' <summary>
    ''' The StatAchat and LigneLivr pairs below follow the same pattern for their own collections.
    ''' </summary>
    Private Sub attach_StatAchat(ByVal entity As StatAchat)
        Me.SendPropertyChanging()
        entity.Article = Me
    End Sub

    Private Sub detach_StatAchat(ByVal entity As StatAchat)
        Me.SendPropertyChanging()
        entity.Article = Nothing
    End Sub

    Private Sub attach_LigneLivr(ByVal entity As LigneLivr)
        Me.SendPropertyChanging()
        entity.Article = Me
    End Sub

    Private Sub detach_LigneLivr(ByVal entity As LigneLivr)
        Me.SendPropertyChanging()
        entity.Article = Nothing
    End Sub

End Class
