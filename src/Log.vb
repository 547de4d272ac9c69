' Maps rows of the dbo.[Log] table to objects that LINQ to SQL can query and insert. There are
' only plain columns and no associations, so each setter compares the old and new value, raises
' PropertyChanging with the shared empty arguments, writes the field and raises PropertyChanged
' with a property name. Nullable columns compare through Nullable.Equals, strings through the
' shared String.Equals and value types through =.
Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Data
Imports System.Data.Linq
Imports System.Data.Linq.Mapping
Imports System.Linq.Expressions



<Table(Name:="dbo.[Log]")>  _
Public Class Log
    Implements INotifyPropertyChanging, INotifyPropertyChanged
    
    ''' <summary>
    ''' One shared instance serves every PropertyChanging event, so listeners are never told which
    ''' property is about to change.
    ''' </summary>
    Private Shared emptyChangingEventArgs As PropertyChangingEventArgs = New PropertyChangingEventArgs(String.Empty)
    
    Private _id As Integer
    
    Private _idMag As Integer
    
    Private _lieu As String
    
    Private _date As Date
    
    Private _operation As String
    
    Private _montant As System.Nullable(Of Decimal)
    
    Private _quantite As System.Nullable(Of Integer)
    
    Private _idInterne As System.Nullable(Of Integer)
    
    Private _typeOp As System.Nullable(Of Integer)
    
    Private _nomLieu As String
    
    Private _modifStock As System.Nullable(Of Boolean)
    
    Private _modifStat As System.Nullable(Of Boolean)
    
    ''' <summary>
    ''' Filled by the database as an identity column and copied back after insert through
    ''' AutoSync.OnInsert; a new object reads 0 until then.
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
    ''' No EntityRef backs idMag here, so unlike in LivraisonRetour there is no
    ''' ForeignKeyReferenceAlreadyHasValueException check and the value can be changed at any time.
    ''' </summary>
    <Column(Storage:="_idMag", DbType:="Int NOT NULL")>  _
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
    
    ''' <summary>
    ''' The column holds at most one character and is declared not nullable with CanBeNull false,
    ''' but the setter itself checks neither length nor Nothing.
    ''' </summary>
    <Column(Storage:="_lieu", DbType:="VarChar(1) NOT NULL", CanBeNull:=false)>  _
    Public Property lieu() As String
        Get
            Return Me._lieu
        End Get
        Set
            If (String.Equals(Me._lieu, value) = false) Then
                Me.SendPropertyChanging
                Me._lieu = value
                Me.SendPropertyChanged("lieu")
            End If
        End Set
    End Property
    
    ''' <summary>
    ''' Name:="date" states the column name because the property has to be written [date], Date
    ''' being a VB keyword.
    ''' </summary>
    <Column(Storage:="_date", Name:="date", DbType:="DateTime NOT NULL")>  _
    Public Property [date]() As Date
        Get
            Return Me._date
        End Get
        Set
            If ((Me._date = value)  _
                        = false) Then
                Me.SendPropertyChanging
                Me._date = value
                Me.SendPropertyChanged("[date]")
            End If
        End Set
    End Property
    
    ''' <summary>
    ''' Like lieu, declared NOT NULL with CanBeNull false and a length limit, here 1000 characters,
    ''' none of which the setter enforces.
    ''' </summary>
    <Column(Storage:="_operation", DbType:="VarChar(1000) NOT NULL", CanBeNull:=false)>  _
    Public Property operation() As String
        Get
            Return Me._operation
        End Get
        Set
            If (String.Equals(Me._operation, value) = false) Then
                Me.SendPropertyChanging
                Me._operation = value
                Me.SendPropertyChanged("operation")
            End If
        End Set
    End Property
    
    ''' <summary>
    ''' Decimal(19,2) keeps two digits after the point and seventeen before it.
    ''' </summary>
    <Column(Storage:="_montant", DbType:="Decimal(19,2)")>  _
    Public Property montant() As System.Nullable(Of Decimal)
        Get
            Return Me._montant
        End Get
        Set
            If (Me._montant.Equals(value) = false) Then
                Me.SendPropertyChanging
                Me._montant = value
                Me.SendPropertyChanged("montant")
            End If
        End Set
    End Property
    
    <Column(Storage:="_quantite", DbType:="Int")>  _
    Public Property quantite() As System.Nullable(Of Integer)
        Get
            Return Me._quantite
        End Get
        Set
            If (Me._quantite.Equals(value) = false) Then
                Me.SendPropertyChanging
                Me._quantite = value
                Me.SendPropertyChanged("quantite")
            End If
        End Set
    End Property
    
    <Column(Storage:="_idInterne", DbType:="Int")>  _
    Public Property idInterne() As System.Nullable(Of Integer)
        Get
            Return Me._idInterne
        End Get
        Set
            If (Me._idInterne.Equals(value) = false) Then
                Me.SendPropertyChanging
                Me._idInterne = value
                Me.SendPropertyChanged("idInterne")
            End If
        End Set
    End Property
    
    <Column(Storage:="_typeOp", DbType:="Int")>  _
    Public Property typeOp() As System.Nullable(Of Integer)
        Get
            Return Me._typeOp
        End Get
        Set
            If (Me._typeOp.Equals(value) = false) Then
                Me.SendPropertyChanging
                Me._typeOp = value
                Me.SendPropertyChanged("typeOp")
            End If
        End Set
    End Property
    
    <Column(Storage:="_nomLieu", DbType:="VarChar(50)")>  _
    Public Property nomLieu() As String
        Get
            Return Me._nomLieu
        End Get
        Set
            If (String.Equals(Me._nomLieu, value) = false) Then
                Me.SendPropertyChanging
                Me._nomLieu = value
                Me.SendPropertyChanged("nomLieu")
            End If
        End Set
    End Property
    
    ''' <summary>
    ''' Bit columns that allow NULL map to Nullable(Of Boolean), so these flags have three states,
    ''' True, False and Nothing, and Nothing to Nothing counts as no change.
    ''' </summary>
    <Column(Storage:="_modifStock", DbType:="Bit")>  _
    Public Property modifStock() As System.Nullable(Of Boolean)
        Get
            Return Me._modifStock
        End Get
        Set
            If (Me._modifStock.Equals(value) = false) Then
                Me.SendPropertyChanging
                Me._modifStock = value
                Me.SendPropertyChanged("modifStock")
            End If
        End Set
    End Property
    
    <Column(Storage:="_modifStat", DbType:="Bit")>  _
    Public Property modifStat() As System.Nullable(Of Boolean)
        Get
            Return Me._modifStat
        End Get
        Set
            If (Me._modifStat.Equals(value) = false) Then
                Me.SendPropertyChanging
                Me._modifStat = value
                Me.SendPropertyChanged("modifStat")
            End If
        End Set
    End Property
    
    Public Event PropertyChanging As PropertyChangingEventHandler Implements INotifyPropertyChanging.PropertyChanging
    
    Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged
    
    ''' <summary>
    ''' With no associations there are no collections or references to create.
    ''' </summary>
    Public Sub New()
        MyBase.New
    End Sub
    
    Protected Overridable Sub SendPropertyChanging()
        ' Nothing is raised while no handler is subscribed to PropertyChanging.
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
End Class
