' Maps one row of the dbo.Model table, with a name, several integer keys, account codes, weight,
' volume, two prices and a unit, to an object tracked through System.Data.Linq. Each setter
' follows the same order: compare, raise PropertyChanging, write, then raise PropertyChanged. As a
' result, only real changes notify. idSCat is tied to the SousCategorie reference and cannot be
' changed directly once that reference is loaded or assigned. The Article and StatAchat sets hold
' the children whose idMod points here. Their attach and detach callbacks set each child's Model,
' and on the Article side that in turn copies this id into the article's idMod or zeroes it.
Imports slbase.bas
Imports slbase.BddCommun2
Imports System.Data.Linq
Imports System.Data.Common
Imports System.Data.Linq.Mapping

<Table(Name:="dbo.Model")>
Public Class Model
    Implements System.ComponentModel.INotifyPropertyChanging, System.ComponentModel.INotifyPropertyChanged

    ''' <summary>
    ''' Database identity, and the key that the idMod columns of Article and StatAchat refer to.
    ''' </summary>
    Private _id As Integer
    Private _nom As String
    Private _idSCat As Integer
    ''' <summary>
    ''' Plain key column with no association declared here, so unlike idSCat it can change at any
    ''' time.
    ''' </summary>
    Private _idFourn As Integer
    Private _imageFile As String
    Private _idGri1 As Integer
    ''' <summary>
    ''' The column allows NULL, so this is Nullable while _idGri1 is required.
    ''' </summary>
    Private _idGri2 As System.Nullable(Of Integer)
    Private _observations As String
    ''' <summary>
    ''' Required here, while Article's own visible column is nullable.
    ''' </summary>
    Private _visible As Boolean
    ''' <summary>
    ''' The four account code columns each hold at most 13 characters and may be NULL.
    ''' </summary>
    Private _compteNat As String
    Private _compteExport As String
    Private _compteCE As String
    Private _compteFRExo As String
    ''' <summary>
    ''' Stored as Decimal(19,2) NOT NULL, like the two price fields below.
    ''' </summary>
    Private _poids As Decimal
    Private _volume As Decimal
    Private _PA As Decimal
    Private _PV As Decimal
    ''' <summary>
    ''' Its SmallInt column allows NULL, hence Nullable(Of Short).
    ''' </summary>
    Private _unite As System.Nullable(Of Short)
    ''' <summary>
    ''' Article pairs with Article.Model under the association name Model_Article.
    ''' </summary>
    Private _Article As EntitySet(Of Article)
    Private _StatAchat As EntitySet(Of StatAchat)
    ''' <summary>
    ''' Parent behind idSCat; it starts unloaded, so idSCat can be set freely until a sub-category
    ''' is loaded or assigned.
    ''' </summary>
    Private _SousCategorie As EntityRef(Of SousCategorie)

    Public Event PropertyChanging As System.ComponentModel.PropertyChangingEventHandler Implements System.ComponentModel.INotifyPropertyChanging.PropertyChanging
    Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
    ''' <summary>
    ''' A single shared args instance with no property name, reused for every PropertyChanging
    ''' raise.
    ''' </summary>
    Private Shared emptyChangingEventArgs As System.ComponentModel.PropertyChangingEventArgs = New System.ComponentModel.PropertyChangingEventArgs(String.Empty)

    Public Sub New()
        MyBase.New()
        ' The sets run attach_Article/detach_Article and attach_StatAchat/detach_StatAchat as
        ' entities are added or removed.
        Me._Article = New EntitySet(Of Article)(AddressOf Me.attach_Article, AddressOf Me.detach_Article)
        Me._StatAchat = New EntitySet(Of StatAchat)(AddressOf Me.attach_StatAchat, AddressOf Me.detach_StatAchat)
        Me._SousCategorie = CType(Nothing, EntityRef(Of SousCategorie))
    End Sub

    ''' <summary>
    ''' The database generates this identity, and AutoSync OnInsert copies it into _id after the
    ''' insert. Until then a new model reports 0, which is the value Article.Model would copy into
    ''' idMod.
    ''' </summary>
    <Column(Storage:="_id", AutoSync:=AutoSync.OnInsert, DbType:="Int NOT NULL IDENTITY", IsPrimaryKey:=True, IsDbGenerated:=True)> _
    Public Property id() As Integer
        Get
            Return Me._id
        End Get
        Set(ByVal value As Integer)
            ' Assigning the current value raises nothing; otherwise PropertyChanging comes before
            ' the write so listeners can still read the old value.
            If ((Me._id = value) = False) Then
                Me.SendPropertyChanging()
                Me._id = value
                Me.SendPropertyChanged("id")
            End If
        End Set
    End Property

    ''' <summary>
    ''' CanBeNull False marks the column as required for the mapping, matching its NOT NULL type.
    ''' </summary>
    <Column(Storage:="_nom", DbType:="VarChar(50) NOT NULL", CanBeNull:=False)> _
    Public Property nom() As String
        Get
            Return Me._nom
        End Get
        Set(ByVal value As String)
            ' The shared String.Equals accepts Nothing on either side and compares
            ' case-sensitively.
            If (String.Equals(Me._nom, value) = False) Then
                Me.SendPropertyChanging()
                Me._nom = value
                Me.SendPropertyChanged("nom")
            End If
        End Set
    End Property

    <Column(Storage:="_idSCat", DbType:="Int NOT NULL")> _
    Public Property idSCat() As Integer
        Get
            Return Me._idSCat
        End Get
        Set(ByVal value As Integer)
            If ((Me._idSCat = value) = False) Then
                ' Once SousCategorie is loaded or assigned, the key can change only through that
                ' property, so a direct change throws ForeignKeyReferenceAlreadyHasValueException.
                If Me._SousCategorie.HasLoadedOrAssignedValue Then
                    Throw New System.Data.Linq.ForeignKeyReferenceAlreadyHasValueException()
                End If
                Me.SendPropertyChanging()
                Me._idSCat = value
                Me.SendPropertyChanged("idSCat")
            End If
        End Set
    End Property

    <Column(Storage:="_idFourn", DbType:="Int NOT NULL")> _
    Public Property idFourn() As Integer
        Get
            Return Me._idFourn
        End Get
        Set(ByVal value As Integer)
            If ((Me._idFourn = value) = False) Then
                Me.SendPropertyChanging()
                Me._idFourn = value
                Me.SendPropertyChanged("idFourn")
            End If
        End Set
    End Property

    <Column(Storage:="_imageFile", DbType:="VarChar(256)")> _
    Public Property imageFile() As String
        Get
            Return Me._imageFile
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._imageFile, value) = False) Then
                Me.SendPropertyChanging()
                Me._imageFile = value
                Me.SendPropertyChanged("imageFile")
            End If
        End Set
    End Property

    <Column(Storage:="_idGri1", DbType:="Int NOT NULL")> _
    Public Property idGri1() As Integer
        Get
            Return Me._idGri1
        End Get
        Set(ByVal value As Integer)
            If ((Me._idGri1 = value) = False) Then
                Me.SendPropertyChanging()
                Me._idGri1 = value
                Me.SendPropertyChanged("idGri1")
            End If
        End Set
    End Property

    <Column(Storage:="_idGri2", DbType:="Int")> _
    Public Property idGri2() As System.Nullable(Of Integer)
        Get
            Return Me._idGri2
        End Get
        Set(ByVal value As System.Nullable(Of Integer))
            ' Nothing and 0 count as different here, so switching between them raises the events.
            If (Me._idGri2.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._idGri2 = value
                Me.SendPropertyChanged("idGri2")
            End If
        End Set
    End Property

    <Column(Storage:="_observations", DbType:="VarChar(255)")> _
    Public Property observations() As String
        Get
            Return Me._observations
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._observations, value) = False) Then
                Me.SendPropertyChanging()
                Me._observations = value
                Me.SendPropertyChanged("observations")
            End If
        End Set
    End Property

    <Column(Storage:="_visible", DbType:="Bit NOT NULL")> _
    Public Property visible() As Boolean
        Get
            Return Me._visible
        End Get
        Set(ByVal value As Boolean)
            If ((Me._visible = value) = False) Then
                Me.SendPropertyChanging()
                Me._visible = value
                Me.SendPropertyChanged("visible")
            End If
        End Set
    End Property

    <Column(Storage:="_compteNat", DbType:="VarChar(13)")> _
    Public Property compteNat() As String
        Get
            Return Me._compteNat
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._compteNat, value) = False) Then
                Me.SendPropertyChanging()
                Me._compteNat = value
                Me.SendPropertyChanged("compteNat")
            End If
        End Set
    End Property

    <Column(Storage:="_compteExport", DbType:="VarChar(13)")> _
    Public Property compteExport() As String
        Get
            Return Me._compteExport
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._compteExport, value) = False) Then
                Me.SendPropertyChanging()
                Me._compteExport = value
                Me.SendPropertyChanged("compteExport")
            End If
        End Set
    End Property

    <Column(Storage:="_compteCE", DbType:="VarChar(13)")> _
    Public Property compteCE() As String
        Get
            Return Me._compteCE
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._compteCE, value) = False) Then
                Me.SendPropertyChanging()
                Me._compteCE = value
                Me.SendPropertyChanged("compteCE")
            End If
        End Set
    End Property

    <Column(Storage:="_compteFRExo", DbType:="VarChar(13)")> _
    Public Property compteFRExo() As String
        Get
            Return Me._compteFRExo
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._compteFRExo, value) = False) Then
                Me.SendPropertyChanging()
                Me._compteFRExo = value
                Me.SendPropertyChanged("compteFRExo")
            End If
        End Set
    End Property

    <Column(Storage:="_poids", DbType:="Decimal(19,2) NOT NULL")> _
    Public Property poids() As Decimal
        Get
            Return Me._poids
        End Get
        Set(ByVal value As Decimal)
            ' Decimal comparison treats 2.5 and 2.50 as equal, so re-entering the same weight with
            ' extra zeros raises nothing.
            If ((Me._poids = value) = False) Then
                Me.SendPropertyChanging()
                Me._poids = value
                Me.SendPropertyChanged("poids")
            End If
        End Set
    End Property

    <Column(Storage:="_volume", DbType:="Decimal(19,2) NOT NULL")> _
    Public Property volume() As Decimal
        Get
            Return Me._volume
        End Get
        Set(ByVal value As Decimal)
            If ((Me._volume = value) = False) Then
                Me.SendPropertyChanging()
                Me._volume = value
                Me.SendPropertyChanged("volume")
            End If
        End Set
    End Property

    <Column(Storage:="_PA", DbType:="Decimal(19,2) NOT NULL")> _
    Public Property PA() As Decimal
        Get
            Return Me._PA
        End Get
        Set(ByVal value As Decimal)
            If ((Me._PA = value) = False) Then
                Me.SendPropertyChanging()
                Me._PA = value
                Me.SendPropertyChanged("PA")
            End If
        End Set
    End Property

    <Column(Storage:="_PV", DbType:="Decimal(19,2) NOT NULL")> _
    Public Property PV() As Decimal
        Get
            Return Me._PV
        End Get
        Set(ByVal value As Decimal)
            If ((Me._PV = value) = False) Then
                Me.SendPropertyChanging()
                Me._PV = value
                Me.SendPropertyChanged("PV")
            End If
        End Set
    End Property

    <Column(Storage:="_unite", DbType:="SmallInt")> _
    Public Property unite() As System.Nullable(Of Short)
        Get
            Return Me._unite
        End Get
        Set(ByVal value As System.Nullable(Of Short))
            If (Me._unite.Equals(value) = False) Then
                Me.SendPropertyChanging()
                Me._unite = value
                Me.SendPropertyChanged("unite")
            End If
        End Set
    End Property

    <Association(ThisKey:="id", OtherKey:="idMod", Name:="Model_Article", Storage:="_Article")> _
    Public Property Article() As EntitySet(Of Article)
        Get
            Return Me._Article
        End Get
        Set(ByVal value As EntitySet(Of Article))
            ' Assign replaces the contents of the existing set, keeping the callbacks set up in
            ' the constructor.
            Me._Article.Assign(value)
        End Set
    End Property

    <Association(ThisKey:="id", OtherKey:="idMod", Name:="Model_StatAchat", Storage:="_StatAchat")> _
    Public Property StatAchat() As EntitySet(Of StatAchat)
        Get
            Return Me._StatAchat
        End Get
        Set(ByVal value As EntitySet(Of StatAchat))
            Me._StatAchat.Assign(value)
        End Set
    End Property


    <Association(ThisKey:="idSCat", OtherKey:="id", Name:="SousCategorie_Model", Storage:="_SousCategorie", IsForeignKey:=True)> _
    Public Property SousCategorie() As SousCategorie
        Get
            Return Me._SousCategorie.Entity
        End Get
        Set(ByVal value As SousCategorie)
            Dim previousValue As SousCategorie = Me._SousCategorie.Entity
            ' The body runs when the sub-category differs or the reference has not yet been loaded
            ' or assigned. The reference is cleared before Remove on the old parent's Model set,
            ' and the new one is stored before Add. That order means any assignment back into this
            ' property with the same value compares equal and stops.
            If ((Object.Equals(previousValue, value) = False) _
                        OrElse (Me._SousCategorie.HasLoadedOrAssignedValue = False)) Then
                Me.SendPropertyChanging()
                If (Not (previousValue) Is Nothing) Then
                    Me._SousCategorie.Entity = Nothing
                    previousValue.Model.Remove(Me)
                End If
                Me._SousCategorie.Entity = value
                If (Not (value) Is Nothing) Then
                    value.Model.Add(Me)
                    ' Example: a sub-category with id 4 sets _idSCat to 4, and Nothing sets it to
                    ' 0. The field is written directly, so the idSCat guard does not throw here.
                    Me._idSCat = value.id
                Else
                    Me._idSCat = 0
                End If
                Me.SendPropertyChanged("SousCategorie")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Raises only when a handler is attached; PropertyChangingEvent is the hidden field Visual
    ''' Basic provides for the event.
    ''' </summary>
    Protected Overridable Sub SendPropertyChanging()
        If ((Me.PropertyChangingEvent Is Nothing) = False) Then
            RaiseEvent PropertyChanging(Me, emptyChangingEventArgs)
        End If
    End Sub

    ''' <summary>
    ''' Unlike PropertyChanging, this sends the member name, in a new args object each time.
    ''' </summary>
    Protected Overridable Sub SendPropertyChanged(ByVal propertyName As String)
        If ((Me.PropertyChangedEvent Is Nothing) = False) Then
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End If
    End Sub

    ''' <summary>
    ''' Runs when an article is added to the Article set. Setting its Model goes through Article's
    ''' setter, which removes it from any previous model's set and copies this id into idMod. With
    ''' this id at 12, the article's idMod becomes 12.
    ''' </summary>
    Private Sub attach_Article(ByVal entity As Article)
        Me.SendPropertyChanging()
        entity.Model = Me
    End Sub

    ''' <summary>
    ''' Runs on removal from the Article set. Setting the article's Model to Nothing makes Article's
    ''' setter zero its idMod, so it no longer points at this model.
    ''' </summary>
    Private Sub detach_Article(ByVal entity As Article)
        Me.SendPropertyChanging()
        entity.Model = Nothing
    End Sub

    ''' <summary>
    ''' The same two steps for StatAchat; how that child reacts is decided by its own Model setter.
    ''' </summary>
    Private Sub attach_StatAchat(ByVal entity As StatAchat)
        Me.SendPropertyChanging()
        entity.Model = Me
    End Sub

    Private Sub detach_StatAchat(ByVal entity As StatAchat)
        Me.SendPropertyChanging()
        entity.Model = Nothing
    End Sub

End Class
