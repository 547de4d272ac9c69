Option Strict On
Option Explicit On

<Global.System.Data.Linq.Mapping.TableAttribute(Name:="dbo.StatAchat")>  _
Public Class StatAchat
    Implements System.ComponentModel.INotifyPropertyChanging, System.ComponentModel.INotifyPropertyChanged

    Private _id As Long

    Private _idMag As Integer

    Private _idArt As Long

    Private _idMod As Integer

    Private _idCoul As Integer

    Private _idTail As Integer

    Private _idLong As System.Nullable(Of Integer)

    Private _date As Date

    Private _prixAchat As Decimal

    Private _prixVente As Decimal

    Private _quantite As Decimal

    Private _idLigneBL As System.Nullable(Of Long)

    Private _Article As System.Data.Linq.EntityRef(Of Article)

    Private _couleur As System.Data.Linq.EntityRef(Of couleur)

    Private _FournMag As System.Data.Linq.EntityRef(Of FournMag)

    Private _Model As System.Data.Linq.EntityRef(Of Model)

    Private _Taille As System.Data.Linq.EntityRef(Of Taille)

    Private _Taille1 As System.Data.Linq.EntityRef(Of Taille)

    Public Sub New()
        MyBase.New
        Me._Article = CType(Nothing, System.Data.Linq.EntityRef(Of Article))
        Me._couleur = CType(Nothing, System.Data.Linq.EntityRef(Of couleur))
        Me._FournMag = CType(Nothing, System.Data.Linq.EntityRef(Of FournMag))
        Me._Model = CType(Nothing, System.Data.Linq.EntityRef(Of Model))
        Me._Taille = CType(Nothing, System.Data.Linq.EntityRef(Of Taille))
        Me._Taille1 = CType(Nothing, System.Data.Linq.EntityRef(Of Taille))
    End Sub

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_id", AutoSync:=Global.System.Data.Linq.Mapping.AutoSync.OnInsert, DbType:="BigInt NOT NULL IDENTITY", IsPrimaryKey:=true, IsDbGenerated:=true)>  _
    Public Property id() As Long
        Get
            Return Me._id
        End Get
        Set(ByVal value As Long)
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
        Set(ByVal value As Integer)
            If ((Me._idMag = value)  _
                        = false) Then
                If Me._FournMag.HasLoadedOrAssignedValue Then
                    Throw New System.Data.Linq.ForeignKeyReferenceAlreadyHasValueException
                End If
                Me.SendPropertyChanging
                Me._idMag = value
                Me.SendPropertyChanged("idMag")
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_idArt", DbType:="BigInt NOT NULL")>  _
    Public Property idArt() As Long
        Get
            Return Me._idArt
        End Get
        Set(ByVal value As Long)
            If ((Me._idArt = value)  _
                        = false) Then
                If Me._Article.HasLoadedOrAssignedValue Then
                    Throw New System.Data.Linq.ForeignKeyReferenceAlreadyHasValueException
                End If
                Me.SendPropertyChanging
                Me._idArt = value
                Me.SendPropertyChanged("idArt")
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_idMod", DbType:="Int NOT NULL")>  _
    Public Property idMod() As Integer
        Get
            Return Me._idMod
        End Get
        Set(ByVal value As Integer)
            If ((Me._idMod = value)  _
                        = false) Then
                If Me._Model.HasLoadedOrAssignedValue Then
                    Throw New System.Data.Linq.ForeignKeyReferenceAlreadyHasValueException
                End If
                Me.SendPropertyChanging
                Me._idMod = value
                Me.SendPropertyChanged("idMod")
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_idCoul", DbType:="Int NOT NULL")>  _
    Public Property idCoul() As Integer
        Get
            Return Me._idCoul
        End Get
        Set(ByVal value As Integer)
            If ((Me._idCoul = value)  _
                        = false) Then
                If Me._couleur.HasLoadedOrAssignedValue Then
                    Throw New System.Data.Linq.ForeignKeyReferenceAlreadyHasValueException
                End If
                Me.SendPropertyChanging
                Me._idCoul = value
                Me.SendPropertyChanged("idCoul")
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_idTail", DbType:="Int NOT NULL")>  _
    Public Property idTail() As Integer
        Get
            Return Me._idTail
        End Get
        Set(ByVal value As Integer)
            If ((Me._idTail = value)  _
                        = false) Then
                If Me._Taille.HasLoadedOrAssignedValue Then
                    Throw New System.Data.Linq.ForeignKeyReferenceAlreadyHasValueException
                End If
                Me.SendPropertyChanging
                Me._idTail = value
                Me.SendPropertyChanged("idTail")
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_idLong", DbType:="Int")>  _
    Public Property idLong() As System.Nullable(Of Integer)
        Get
            Return Me._idLong
        End Get
        Set(ByVal value As System.Nullable(Of Integer))
            If (Me._idLong.Equals(value) = false) Then
                If Me._Taille1.HasLoadedOrAssignedValue Then
                    Throw New System.Data.Linq.ForeignKeyReferenceAlreadyHasValueException
                End If
                Me.SendPropertyChanging
                Me._idLong = value
                Me.SendPropertyChanged("idLong")
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Name:="date", Storage:="_date", DbType:="DateTime NOT NULL")>  _
    Public Property [date]() As Date
        Get
            Return Me._date
        End Get
        Set(ByVal value As Date)
            If ((Me._date = value)  _
                        = false) Then
                Me.SendPropertyChanging
                Me._date = value
                Me.SendPropertyChanged("[date]")
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_prixAchat", DbType:="Decimal(19,2) NOT NULL")>  _
    Public Property prixAchat() As Decimal
        Get
            Return Me._prixAchat
        End Get
        Set(ByVal value As Decimal)
            If ((Me._prixAchat = value)  _
                        = false) Then
                Me.SendPropertyChanging
                Me._prixAchat = value
                Me.SendPropertyChanged("prixAchat")
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_prixVente", DbType:="Decimal(19,2) NOT NULL")>  _
    Public Property prixVente() As Decimal
        Get
            Return Me._prixVente
        End Get
        Set(ByVal value As Decimal)
            If ((Me._prixVente = value)  _
                        = false) Then
                Me.SendPropertyChanging
                Me._prixVente = value
                Me.SendPropertyChanged("prixVente")
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_quantite", DbType:="Decimal(9,2) NOT NULL")>  _
    Public Property quantite() As Decimal
        Get
            Return Me._quantite
        End Get
        Set(ByVal value As Decimal)
            If ((Me._quantite = value)  _
                        = false) Then
                Me.SendPropertyChanging
                Me._quantite = value
                Me.SendPropertyChanged("quantite")
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_idLigneBL", DbType:="BigInt")>  _
    Public Property idLigneBL() As System.Nullable(Of Long)
        Get
            Return Me._idLigneBL
        End Get
        Set(ByVal value As System.Nullable(Of Long))
            If (Me._idLigneBL.Equals(value) = false) Then
                Me.SendPropertyChanging
                Me._idLigneBL = value
                Me.SendPropertyChanged("idLigneBL")
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="Article_StatAchat", Storage:="_Article", ThisKey:="idArt", OtherKey:="id", IsForeignKey:=true)>  _
    Public Property Article() As Article
        Get
            Return Me._Article.Entity
        End Get
        Set(ByVal value As Article)
            Dim previousValue As Article = Me._Article.Entity
            If ((Object.Equals(previousValue, value) = false)  _
                        OrElse (Me._Article.HasLoadedOrAssignedValue = false)) Then
                Me.SendPropertyChanging
                If (Not (previousValue) Is Nothing) Then
                    Me._Article.Entity = Nothing
                    previousValue.StatAchat.Remove(Me)
                End If
                Me._Article.Entity = value
                If (Not (value) Is Nothing) Then
                    value.StatAchat.Add(Me)
                    Me._idArt = value.id
                Else
                    Me._idArt = CType(Nothing, Long)
                End If
                Me.SendPropertyChanged("Article")
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="couleur_StatAchat", Storage:="_couleur", ThisKey:="idCoul", OtherKey:="id", IsForeignKey:=true)>  _
    Public Property couleur() As couleur
        Get
            Return Me._couleur.Entity
        End Get
        Set(ByVal value As couleur)
            Dim previousValue As couleur = Me._couleur.Entity
            If ((Object.Equals(previousValue, value) = false)  _
                        OrElse (Me._couleur.HasLoadedOrAssignedValue = false)) Then
                Me.SendPropertyChanging
                If (Not (previousValue) Is Nothing) Then
                    Me._couleur.Entity = Nothing
                    previousValue.StatAchat.Remove(Me)
                End If
                Me._couleur.Entity = value
                If (Not (value) Is Nothing) Then
                    value.StatAchat.Add(Me)
                    Me._idCoul = value.id
                Else
                    Me._idCoul = CType(Nothing, Integer)
                End If
                Me.SendPropertyChanged("couleur")
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="FournMag_StatAchat", Storage:="_FournMag", ThisKey:="idMag", OtherKey:="id", IsForeignKey:=true)>  _
    Public Property FournMag() As FournMag
        Get
            Return Me._FournMag.Entity
        End Get
        Set(ByVal value As FournMag)
            Dim previousValue As FournMag = Me._FournMag.Entity
            If ((Object.Equals(previousValue, value) = false)  _
                        OrElse (Me._FournMag.HasLoadedOrAssignedValue = false)) Then
                Me.SendPropertyChanging
                If (Not (previousValue) Is Nothing) Then
                    Me._FournMag.Entity = Nothing
                    previousValue.StatAchat.Remove(Me)
                End If
                Me._FournMag.Entity = value
                If (Not (value) Is Nothing) Then
                    value.StatAchat.Add(Me)
                    Me._idMag = value.id
                Else
                    Me._idMag = CType(Nothing, Integer)
                End If
                Me.SendPropertyChanged("FournMag")
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="Model_StatAchat", Storage:="_Model", ThisKey:="idMod", OtherKey:="id", IsForeignKey:=true)>  _
    Public Property Model() As Model
        Get
            Return Me._Model.Entity
        End Get
        Set(ByVal value As Model)
            Dim previousValue As Model = Me._Model.Entity
            If ((Object.Equals(previousValue, value) = false)  _
                        OrElse (Me._Model.HasLoadedOrAssignedValue = false)) Then
                Me.SendPropertyChanging
                If (Not (previousValue) Is Nothing) Then
                    Me._Model.Entity = Nothing
                    previousValue.StatAchat.Remove(Me)
                End If
                Me._Model.Entity = value
                If (Not (value) Is Nothing) Then
                    value.StatAchat.Add(Me)
                    Me._idMod = value.id
                Else
                    Me._idMod = CType(Nothing, Integer)
                End If
                Me.SendPropertyChanged("Model")
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="Taille_StatAchat", Storage:="_Taille", ThisKey:="idTail", OtherKey:="id", IsForeignKey:=true)>  _
    Public Property Taille() As Taille
        Get
            Return Me._Taille.Entity
        End Get
        Set(ByVal value As Taille)
            Dim previousValue As Taille = Me._Taille.Entity
            If ((Object.Equals(previousValue, value) = false)  _
                        OrElse (Me._Taille.HasLoadedOrAssignedValue = false)) Then
                Me.SendPropertyChanging
                If (Not (previousValue) Is Nothing) Then
                    Me._Taille.Entity = Nothing
                    previousValue.StatAchat.Remove(Me)
                End If
                Me._Taille.Entity = value
                If (Not (value) Is Nothing) Then
                    value.StatAchat.Add(Me)
                    Me._idTail = value.id
                Else
                    Me._idTail = CType(Nothing, Integer)
                End If
                Me.SendPropertyChanged("Taille")
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="Taille_StatAchat1", Storage:="_Taille1", ThisKey:="idLong", OtherKey:="id", IsForeignKey:=true)>  _
    Public Property Taille1() As Taille
        Get
            Return Me._Taille1.Entity
        End Get
        Set(ByVal value As Taille)
            Dim previousValue As Taille = Me._Taille1.Entity
            If ((Object.Equals(previousValue, value) = false)  _
                        OrElse (Me._Taille1.HasLoadedOrAssignedValue = false)) Then
                Me.SendPropertyChanging
                If (Not (previousValue) Is Nothing) Then
                    Me._Taille1.Entity = Nothing
                    previousValue.StatAchat1.Remove(Me)
                End If
                Me._Taille1.Entity = value
                If (Not (value) Is Nothing) Then
                    value.StatAchat1.Add(Me)
                    Me._idLong = value.id
                Else
                    Me._idLong = CType(Nothing, System.Nullable(Of Integer))
                End If
                Me.SendPropertyChanged("Taille1")
            End If
        End Set
    End Property

    Public Event PropertyChanging As System.ComponentModel.PropertyChangingEventHandler Implements System.ComponentModel.INotifyPropertyChanging.PropertyChanging

    Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged

    Private Shared emptyChangingEventArgs As System.ComponentModel.PropertyChangingEventArgs = New System.ComponentModel.PropertyChangingEventArgs(String.Empty)

    Protected Overridable Sub SendPropertyChanging()
        If (Not (Me.PropertyChangingEvent) Is Nothing) Then
            RaiseEvent PropertyChanging(Me, emptyChangingEventArgs)
        End If
    End Sub

    Protected Overridable Sub SendPropertyChanged(ByVal propertyName As [String])
        If (Not (Me.PropertyChangedEvent) Is Nothing) Then
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End If
    End Sub
End Class
