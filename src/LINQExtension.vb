' Maps the Shipping table to a LINQ to SQL entity and defines the data context that exposes it
' alongside the auction, bid, category, feedback and image tables. Each Shipping setter raises
' PropertyChanging before and PropertyChanged after a real change, which lets the DataContext
' track edits for SubmitChanges. The link to Auction goes through an EntityRef: assigning Auction
' updates that auction's Shippings collection and the AuctionID key together, while setting
' AuctionID directly is refused once the reference has been loaded or assigned.
Imports System
Imports System.Collections.Generic
Imports System.Data.Linq.Mapping
Imports System.Data.Linq
Imports System.ComponentModel
Imports System.Linq.Expressions
Imports System.Configuration


<Table(Name:="dbo.Shipping")> _
Public Class Shipping
    Implements INotifyPropertyChanging, INotifyPropertyChanged
    ''' <summary>
    ''' One shared args object with an empty property name serves every PropertyChanging event, so
    ''' no allocation happens per change, but listeners cannot tell from it which property is about
    ''' to change.
    ''' </summary>
    Private Shared emptyChangingEventArgs As PropertyChangingEventArgs = New System.ComponentModel.PropertyChangingEventArgs(String.Empty)

    Private _shippingID As Integer
    ''' <summary>
    ''' The database assigns this identity on insert and AutoSync copies it back into _shippingID
    ''' after SubmitChanges, so a new Shipping reads 0 until then unless set.
    ''' </summary>
    <Column(Storage:="_shippingID", AutoSync:=AutoSync.OnInsert, DbType:="Int NOT NULL IDENTITY", IsPrimaryKey:=True, IsDbGenerated:=True)> _
    Public Property shippingID() As Integer
        Get
            Return Me._shippingID
        End Get
        Set(value As Integer)
            ' Assigning an equal value raises neither event, so the entity is not marked as
            ' changed; every setter below follows the same rule.
            If ((Me._shippingID = value) _
                = False) Then
                Me.SendPropertyChanging()
                Me._shippingID = value
                Me.SendPropertyChanged("shippingID")
            End If
        End Set
    End Property

    Private _AuctionID As Integer
    <Column(Storage:="_AuctionID", DbType:="Int NOT NULL")> _
    Public Property AuctionID() As Integer
        Get
            Return Me._AuctionID
        End Get
        Set(value As Integer)
            If ((Me._AuctionID = value) _
                = False) Then
                ' Once the Auction reference has been loaded or assigned, the key must follow it,
                ' so a direct key change throws; change Auction instead, which rewrites _AuctionID
                ' itself.
                If Me._Auction.HasLoadedOrAssignedValue Then
                    Throw New ForeignKeyReferenceAlreadyHasValueException()
                End If
                Me.SendPropertyChanging()
                Me._AuctionID = value
                Me.SendPropertyChanged("AuctionID")
            End If
        End Set
    End Property

    Private _Method As Global.System.String
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Method", DbType:="VarChar(50) NOT NULL", CanBeNull:=False)> _
    Public Property Method() As Global.System.String
        Get
            Return Me._Method
        End Get
        Set(ByVal value As Global.System.String)
            ' String.Equals accepts Nothing on either side, so Nothing to Nothing counts as no
            ' change, while Nothing to an empty string counts as one.
            If (String.Equals(Me._Method, value) = False) Then
                Me.SendPropertyChanging()
                Me._Method = value
                Me.SendPropertyChanged("Method")
            End If
        End Set
    End Property

    Private _Price As Global.System.Decimal
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Price", DbType:="Money NOT NULL")> _
    Public Property Price() As Global.System.Decimal
        Get
            Return Me._Price
        End Get
        Set(ByVal value As Global.System.Decimal)
            If ((Me._Price = value) _
                = False) Then
                Me.SendPropertyChanging()
                Me._Price = value
                Me.SendPropertyChanged("Price")
            End If
        End Set
    End Property

    Private _DeliveryTime As Global.System.Int32
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_DeliveryTime", DbType:="Int NOT NULL")> _
    Public Property DeliveryTime() As Global.System.Int32
        Get
            Return Me._DeliveryTime
        End Get
        Set(ByVal value As Global.System.Int32)
            If ((Me._DeliveryTime = value) _
                = False) Then
                Me.SendPropertyChanging()
                Me._DeliveryTime = value
                Me.SendPropertyChanged("DeliveryTime")
            End If
        End Set
    End Property

    Private _Restrictions As Global.System.String
    <Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Restrictions", DbType:="VarChar(300) NOT NULL", CanBeNull:=False)> _
    Public Property Restrictions() As Global.System.String
        Get
            Return Me._Restrictions
        End Get
        Set(ByVal value As Global.System.String)
            If (String.Equals(Me._Restrictions, value) = False) Then
                Me.SendPropertyChanging()
                Me._Restrictions = value
                Me.SendPropertyChanged("Restrictions")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Holds the related Auction and records whether it has been loaded or assigned, the flag the
    ''' AuctionID setter checks.
    ''' </summary>
    Private _Auction As EntityRef(Of Auction)
    <Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="Auction_Shipping", Storage:="_Auction", ThisKey:="AuctionID", IsForeignKey:=True)> _
    Public Property Auction() As Auction
        Get
            Return Me._Auction.Entity
        End Get
        Set(ByVal value As Auction)
            Dim previousValue As Auction = Me._Auction.Entity
            ' The change also proceeds when the reference was never loaded or assigned, so
            ' assigning Nothing to a fresh Shipping still raises both events and sets AuctionID to
            ' 0.
            If ((Object.Equals(previousValue, value) _
                        = False) _
                        OrElse (Me._Auction.HasLoadedOrAssignedValue = False)) Then
                Me.SendPropertyChanging()
                If (Not (previousValue) Is Nothing) Then
                    ' Clearing the reference before Remove means that if removing from the old
                    ' auction's Shippings re-enters this setter, previousValue is already Nothing
                    ' there.
                    Me._Auction.Entity = Nothing
                    previousValue.Shippings.Remove(Me)
                End If
                Me._Auction.Entity = value
                If (Not (value) Is Nothing) Then
                    value.Shippings.Add(Me)
                    ' Example: assigning an Auction whose auctionID is 42 writes 42 straight into
                    ' the field, bypassing the AuctionID setter, so neither its exception nor its
                    ' event fires; clearing the reference gives 0.
                    Me._AuctionID = value.auctionID
                Else
                    Me._AuctionID = CType(Nothing, Integer)
                End If
                Me.SendPropertyChanged("Auction")
            End If
        End Set
    End Property

#Region "Change Tracking Code"
    Public Event PropertyChanging As PropertyChangingEventHandler Implements INotifyPropertyChanging.PropertyChanging
    Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

    Public Sub New()
        MyBase.New()
        ' The EntityRef must exist before any setter runs, since both the AuctionID and Auction
        ' setters read it.
        Me._Auction = New EntityRef(Of Auction)
    End Sub

    Protected Overridable Sub SendPropertyChanging()
        RaiseEvent PropertyChanging(Me, emptyChangingEventArgs)
    End Sub

    Protected Overridable Sub SendPropertyChanged(ByVal propertyName As [String])
        RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
    End Sub
#End Region
End Class

<Database(Name:="AuctionSK")> _
Public Class AuctionInfoDataContext
    Inherits DataContext

    ''' <summary>
    ''' Shared by the constructors that take no mapping source, so every context they build uses one
    ''' attribute-based mapping.
    ''' </summary>
    Private Shared mappingSource As MappingSource = New AttributeMappingSource

    Public Sub New()
        ' Reads AuctionSKConnectionString from configuration, so a missing entry fails here, and opens
        ' it over SQLite through the SQL Server stand-in.
        MyBase.New(New SqlServerOnSqlite.SqliteTSqlConnection(ConfigurationManager.ConnectionStrings("AuctionSKConnectionString").ConnectionString), mappingSource)
    End Sub

    Public Sub New(ByVal connection As String)
        MyBase.New(connection, mappingSource)
    End Sub

    Public Sub New(ByVal connection As System.Data.IDbConnection)
        MyBase.New(connection, mappingSource)
    End Sub

    Public Sub New(ByVal connection As String, ByVal mappingSource As MappingSource)
        MyBase.New(connection, mappingSource)
    End Sub

    Public Sub New(ByVal connection As System.Data.IDbConnection, ByVal mappingSource As MappingSource)
        MyBase.New(connection, mappingSource)
    End Sub

    ''' <summary>
    ''' Each table accessor returns GetTable for its entity type; queries on it are translated
    ''' through the attribute mappings and run on this context's connection.
    ''' </summary>
    Public ReadOnly Property Shippings() As Table(Of Shipping)
        Get
            Return Me.GetTable(Of Shipping)()
        End Get
    End Property

    Public ReadOnly Property Auctions() As Table(Of Auction)
        Get
            Return Me.GetTable(Of Auction)()
        End Get
    End Property

    Public ReadOnly Property Bids() As Table(Of Bid)
        Get
            Return Me.GetTable(Of Bid)()
        End Get
    End Property

    Public ReadOnly Property Categories() As Table(Of Category)
        Get
            Return Me.GetTable(Of Category)()
        End Get
    End Property

    Public ReadOnly Property Feedbacks() As Table(Of Feedback)
        Get
            Return Me.GetTable(Of Feedback)()
        End Get
    End Property

    Public ReadOnly Property Images() As Table(Of Image)
        Get
            Return Me.GetTable(Of Image)()
        End Get
    End Property
End Class
