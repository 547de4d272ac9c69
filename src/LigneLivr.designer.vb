Option Strict On
Option Explicit On

<Global.System.Data.Linq.Mapping.TableAttribute(Name:="dbo.LigneLivr")>  _
Public Class LigneLivr
    Implements System.ComponentModel.INotifyPropertyChanging, System.ComponentModel.INotifyPropertyChanged

    Private _id As Long

    Private _idLivr As Integer

    Private _idArt As Long

    Private _quantite As Decimal

    Private _prixAchat As Decimal

    Private _prixVente As Decimal

    Private _prixAchatExpediteur As System.Nullable(Of Decimal)

    Private _lot As String

    Private _dateLimiteUtilisation As String

    Private _Article As System.Data.Linq.EntityRef(Of Article)

    Private _LivraisonRetour As System.Data.Linq.EntityRef(Of LivraisonRetour)

    Public Sub New()
        MyBase.New
        Me._Article = CType(Nothing, System.Data.Linq.EntityRef(Of Article))
        Me._LivraisonRetour = CType(Nothing, System.Data.Linq.EntityRef(Of LivraisonRetour))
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

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_idLivr", DbType:="Int NOT NULL")>  _
    Public Property idLivr() As Integer
        Get
            Return Me._idLivr
        End Get
        Set(ByVal value As Integer)
            If ((Me._idLivr = value)  _
                        = false) Then
                If Me._LivraisonRetour.HasLoadedOrAssignedValue Then
                    Throw New System.Data.Linq.ForeignKeyReferenceAlreadyHasValueException
                End If
                Me.SendPropertyChanging
                Me._idLivr = value
                Me.SendPropertyChanged("idLivr")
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

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_prixAchatExpediteur", DbType:="Decimal(19,2)")>  _
    Public Property prixAchatExpediteur() As System.Nullable(Of Decimal)
        Get
            Return Me._prixAchatExpediteur
        End Get
        Set(ByVal value As System.Nullable(Of Decimal))
            If (Me._prixAchatExpediteur.Equals(value) = false) Then
                Me.SendPropertyChanging
                Me._prixAchatExpediteur = value
                Me.SendPropertyChanged("prixAchatExpediteur")
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_lot", DbType:="VarChar(50)")>  _
    Public Property lot() As String
        Get
            Return Me._lot
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._lot, value) = false) Then
                Me.SendPropertyChanging
                Me._lot = value
                Me.SendPropertyChanged("lot")
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_dateLimiteUtilisation", DbType:="Char(10)")>  _
    Public Property dateLimiteUtilisation() As String
        Get
            Return Me._dateLimiteUtilisation
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._dateLimiteUtilisation, value) = false) Then
                Me.SendPropertyChanging
                Me._dateLimiteUtilisation = value
                Me.SendPropertyChanged("dateLimiteUtilisation")
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="Article_LigneLivr", Storage:="_Article", ThisKey:="idArt", OtherKey:="id", IsForeignKey:=true)>  _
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
                    previousValue.LigneLivr.Remove(Me)
                End If
                Me._Article.Entity = value
                If (Not (value) Is Nothing) Then
                    value.LigneLivr.Add(Me)
                    Me._idArt = value.id
                Else
                    Me._idArt = CType(Nothing, Long)
                End If
                Me.SendPropertyChanged("Article")
            End If
        End Set
    End Property

    <Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="LivraisonRetour_LigneLivr", Storage:="_LivraisonRetour", ThisKey:="idLivr", OtherKey:="id", IsForeignKey:=true)>  _
    Public Property LivraisonRetour() As LivraisonRetour
        Get
            Return Me._LivraisonRetour.Entity
        End Get
        Set(ByVal value As LivraisonRetour)
            Dim previousValue As LivraisonRetour = Me._LivraisonRetour.Entity
            If ((Object.Equals(previousValue, value) = false)  _
                        OrElse (Me._LivraisonRetour.HasLoadedOrAssignedValue = false)) Then
                Me.SendPropertyChanging
                If (Not (previousValue) Is Nothing) Then
                    Me._LivraisonRetour.Entity = Nothing
                    previousValue.LigneLivr.Remove(Me)
                End If
                Me._LivraisonRetour.Entity = value
                If (Not (value) Is Nothing) Then
                    value.LigneLivr.Add(Me)
                    Me._idLivr = value.id
                Else
                    Me._idLivr = CType(Nothing, Integer)
                End If
                Me.SendPropertyChanged("LivraisonRetour")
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
