' Maps rows of dbo.Taille, each an id and a short name, and exposes three child collections keyed
' by that id: Article rows through idTail, StatAchat rows through idTail and StatAchat rows
' through idLong. Each collection is an EntitySet built in the constructor with a pair of
' callbacks, so adding or removing a child sets or clears the matching reference on that child.
' The two StatAchat sets write different references, Taille and Taille1.
Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Data
Imports System.Data.Linq
Imports System.Data.Linq.Mapping
Imports System.Linq.Expressions



<Table(Name:="dbo.Taille")>  _
Public Class Taille
    Implements INotifyPropertyChanging, INotifyPropertyChanged
    
    Private Shared emptyChangingEventArgs As PropertyChangingEventArgs = New PropertyChangingEventArgs(String.Empty)
    
    Private _id As Integer
    
    Private _nom As String
    
    Private _Articles As EntitySet(Of Article)
    
    Private _StatAchat As EntitySet(Of StatAchat)
    
    Private _StatAchat1 As EntitySet(Of StatAchat)
    
    ''' <summary>
    ''' Identity column filled by the database and read back after insert; a new object holds 0
    ''' until then.
    ''' </summary>
    <Column(Storage:="_id", AutoSync:=AutoSync.OnInsert, DbType:="Int NOT NULL IDENTITY", IsPrimaryKey:=true, IsDbGenerated:=true)>  _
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
    
    ''' <summary>
    ''' At most ten characters and not nullable in the database; the setter checks neither.
    ''' </summary>
    <Column(Storage:="_nom", DbType:="VarChar(10) NOT NULL", CanBeNull:=false)>  _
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
    
    <Association(Name:="Taille_Article", Storage:="_Articles", ThisKey:="id", OtherKey:="idTail")>  _
    Public Property Articles() As EntitySet(Of Article)
        Get
            Return Me._Articles
        End Get
        Set
            ' Assign copies the given items into the existing set rather than replacing it, so the
            ' constructor's callbacks stay attached.
            Me._Articles.Assign(value)
        End Set
    End Property
    
    <Association(Name:="Taille_StatAchat", Storage:="_StatAchat", ThisKey:="id", OtherKey:="idTail")>  _
    Public Property StatAchat() As EntitySet(Of StatAchat)
        Get
            Return Me._StatAchat
        End Get
        Set
            Me._StatAchat.Assign(value)
        End Set
    End Property
    
    ''' <summary>
    ''' The same StatAchat table is linked twice; this set collects rows whose idLong equals this
    ''' id, while StatAchat matches on idTail.
    ''' </summary>
    <Association(Name:="Taille_StatAchat1", Storage:="_StatAchat1", ThisKey:="id", OtherKey:="idLong")>  _
    Public Property StatAchat1() As EntitySet(Of StatAchat)
        Get
            Return Me._StatAchat1
        End Get
        Set
            Me._StatAchat1.Assign(value)
        End Set
    End Property
    
    Public Event PropertyChanging As PropertyChangingEventHandler Implements INotifyPropertyChanging.PropertyChanging
    
    Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged
    
    ''' <summary>
    ''' Each set gets its own attach and detach pair so that every association updates the right
    ''' reference on the child.
    ''' </summary>
    Public Sub New()
        MyBase.New
        Me._Articles = New EntitySet(Of Article)(AddressOf Me.attach_Articles, AddressOf Me.detach_Articles)
        Me._StatAchat = New EntitySet(Of StatAchat)(AddressOf Me.attach_StatAchat, AddressOf Me.detach_StatAchat)
        Me._StatAchat1 = New EntitySet(Of StatAchat)(AddressOf Me.attach_StatAchat1, AddressOf Me.detach_StatAchat1)
    End Sub
    
    Protected Overridable Sub SendPropertyChanging()
        If ((Not (Me.PropertyChangingEvent) Is Nothing)  _
                    = true) Then
            RaiseEvent PropertyChanging(Me, emptyChangingEventArgs)
        End If
    End Sub
    
    Protected Overridable Sub SendPropertyChanged(ByVal propertyName As [String])
        If ((Not (Me.PropertyChangedEvent) Is Nothing)  _
                    = true) Then
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
        End If
    End Sub
    
    ''' <summary>
    ''' Called when an Article is added to the set: signals this object's change, then points the
    ''' article's Taille at this object.
    ''' </summary>
    Private Sub attach_Articles(ByVal entity As Article)
        Me.SendPropertyChanging
        entity.Taille = Me
    End Sub
    
    ''' <summary>
    ''' Called when an Article leaves the set; clearing its Taille drops its link to this row.
    ''' </summary>
    Private Sub detach_Articles(ByVal entity As Article)
        Me.SendPropertyChanging
        entity.Taille = Nothing
    End Sub
    
    ''' <summary>
    ''' Sets the Taille reference, the one matched through idTail.
    ''' </summary>
    Private Sub attach_StatAchat(ByVal entity As StatAchat)
        Me.SendPropertyChanging
        entity.Taille = Me
    End Sub
    
    Private Sub detach_StatAchat(ByVal entity As StatAchat)
        Me.SendPropertyChanging
        entity.Taille = Nothing
    End Sub
    
    ''' <summary>
    ''' Uses Taille1 rather than Taille, so one StatAchat row can point at one Taille through idTail
    ''' and at another through idLong.
    ''' </summary>
    Private Sub attach_StatAchat1(ByVal entity As StatAchat)
        Me.SendPropertyChanging
        entity.Taille1 = Me
    End Sub
    
    ''' <summary>
    ''' Clears only Taille1, leaving any Taille link of the same row in place.
    ''' </summary>
    Private Sub detach_StatAchat1(ByVal entity As StatAchat)
        Me.SendPropertyChanging
        entity.Taille1 = Nothing
    End Sub
End Class
