Imports System.Data.Linq.Mapping
Imports System.Data.Linq
Imports System.ComponentModel

''' <summary>
''' Maps dbo.Auction. ownerID is the seller's membership ProviderUserKey.
''' </summary>
<Table(Name:="dbo.Auction")> _
Public Class Auction
    Implements INotifyPropertyChanging, INotifyPropertyChanged
    ''' <summary>
    ''' One shared instance with an empty property name is raised for every PropertyChanging in
    ''' Auction, so a listener learns only that this entity is about to change, not which member. A
    ''' listener such as LINQ to SQL's change tracker can still use it to copy the original values
    ''' before the first write.
    ''' </summary>
    Private Shared emptyChangingEventArgs As PropertyChangingEventArgs = New PropertyChangingEventArgs(String.Empty)

    Private _auctionID As Integer
    ''' <summary>
    ''' The database assigns this IDENTITY key. IsDbGenerated keeps it out of the INSERT, and
    ''' AutoSync.OnInsert reads the new value back into _auctionID afterwards, so a new Auction
    ''' reads 0 until SubmitChanges has run.
    ''' </summary>
    <Column(Storage:="_auctionID", AutoSync:=AutoSync.OnInsert, DbType:="Int NOT NULL IDENTITY", IsPrimaryKey:=True, IsDbGenerated:=True)> _
    Public Property auctionID() As Integer
        Get
            Return Me._auctionID
        End Get
        Set(ByVal value As Integer)
            ' Every setter keeps this order: compare, raise PropertyChanging, store, then raise
            ' PropertyChanged with the member name. Assigning the value already held raises
            ' nothing, so the entity stays unmodified. Storing before the changing event would let
            ' listeners see the new value before they were warned.
            If ((Me._auctionID = value) = False) Then
                Me.SendPropertyChanging()
                Me._auctionID = value
                Me.SendPropertyChanged("auctionID")
            End If
        End Set
    End Property

    Private _ownerID As Guid
    <Column(Storage:="_ownerID", DbType:="UniqueIdentifier NOT NULL")> _
    Public Property ownerID() As Guid
        Get
            Return Me._ownerID
        End Get
        Set(ByVal value As Guid)
            If ((Me._ownerID = value) = False) Then
                Me.SendPropertyChanging()
                Me._ownerID = value
                Me.SendPropertyChanged("ownerID")
            End If
        End Set
    End Property

    Private _title As String
    ''' <summary>
    ''' CanBeNull:=False and VarChar(100) describe the column for the mapping only; the setter below
    ''' stores whatever string it is given, including Nothing or one longer than 100 characters.
    ''' </summary>
    <Column(Storage:="_title", DbType:="VarChar(100) NOT NULL", CanBeNull:=False)> _
    Public Property title() As String
        Get
            Return Me._title
        End Get
        Set(ByVal value As String)
            ' The shared String.Equals copes with Nothing on either side and compares ordinally,
            ' so changing "Lamp" to "lamp" counts as a change while Nothing to Nothing does not.
            If (String.Equals(Me._title, value) = False) Then
                Me.SendPropertyChanging()
                Me._title = value
                Me.SendPropertyChanged("title")
            End If
        End Set
    End Property

    Private _subTitle As String
    <Column(Storage:="_subTitle", DbType:="VarChar(100) NOT NULL", CanBeNull:=False)> _
    Public Property subTitle() As String
        Get
            Return Me._subTitle
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._subTitle, value) = False) Then
                Me.SendPropertyChanging()
                Me._subTitle = value
                Me.SendPropertyChanged("subTitle")
            End If
        End Set
    End Property

    Private _condition As String
    <Column(Storage:="_condition", DbType:="VarChar(50) NOT NULL", CanBeNull:=False)> _
    Public Property condition() As String
        Get
            Return Me._condition
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._condition, value) = False) Then
                Me.SendPropertyChanging()
                Me._condition = value
                Me.SendPropertyChanged("condition")
            End If
        End Set
    End Property

    Private _categoryID As Integer
    <Column(Storage:="_categoryID", DbType:="Int NOT NULL")> _
    Public Property categoryID() As Integer
        Get
            Return Me._categoryID
        End Get
        Set(ByVal value As Integer)
            ' Only the key changes here: _Category is left untouched, so a Category that was
            ' already loaded is what the Category property keeps returning after this setter runs.
            If ((Me._categoryID = value) = False) Then
                Me.SendPropertyChanging()
                Me._categoryID = value
                Me.SendPropertyChanged("categoryID")
            End If
        End Set
    End Property

    Private _startingDate As DateTime
    <Column(Storage:="_startingDate", DbType:="DateTime NOT NULL")> _
    Public Property startingDate() As DateTime
        Get
            Return Me._startingDate
        End Get
        Set(ByVal value As DateTime)
            ' DateTime equality compares ticks and ignores Kind, so assigning the same ticks with
            ' a different Kind raises no events and keeps the old Kind.
            If ((Me._startingDate = value) = False) Then
                Me.SendPropertyChanging()
                Me._startingDate = value
                Me.SendPropertyChanged("startingDate")
            End If
        End Set
    End Property

    Private _startingPrice As Decimal
    <Column(Storage:="_startingPrice", DbType:="Money NOT NULL")> _
    Public Property startingPrice() As Decimal
        Get
            Return Me._startingPrice
        End Get
        Set(ByVal value As Decimal)
            ' Decimal equality ignores scale: with 12.5 stored, assigning 12.50 compares equal, so
            ' no event fires and the stored value keeps scale 1.
            If ((Me._startingPrice = value) = False) Then
                Me.SendPropertyChanging()
                Me._startingPrice = value
                Me.SendPropertyChanged("startingPrice")
            End If
        End Set
    End Property

    Private _reserveAmount As Decimal
    <Column(Storage:="_reserveAmount", DbType:="Money NOT NULL")> _
    Public Property reserveAmount() As Decimal
        Get
            Return Me._reserveAmount
        End Get
        Set(ByVal value As Decimal)
            If ((Me._reserveAmount = value) = False) Then
                Me.SendPropertyChanging()
                Me._reserveAmount = value
                Me.SendPropertyChanged("reserveAmount")
            End If
        End Set
    End Property

    Private _dimensions As String
    <Column(Storage:="_dimensions", DbType:="VarChar(100) NOT NULL", CanBeNull:=False)> _
    Public Property dimensions() As String
        Get
            Return Me._dimensions
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._dimensions, value) = False) Then
                Me.SendPropertyChanging()
                Me._dimensions = value
                Me.SendPropertyChanged("dimensions")
            End If
        End Set
    End Property

    Private _description As String
    <Column(Storage:="_description", DbType:="VarChar(MAX) NOT NULL", CanBeNull:=False)> _
    Public Property description() As String
        Get
            Return Me._description
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._description, value) = False) Then
                Me.SendPropertyChanging()
                Me._description = value
                Me.SendPropertyChanged("description")
            End If
        End Set
    End Property

    ''' <summary>
    ''' LINQ to SQL fills this set with the Shipping rows whose AuctionID equals this auctionID. The
    ''' constructor hands it attach_Shippings and detach_Shippings, so each add or remove also
    ''' updates the shipping's side.
    ''' </summary>
    Private _Shippings As EntitySet(Of Shipping)
    ''' <summary>
    ''' Adding a shipping sets its Auction to this one; removing it clears that.
    ''' </summary>
    <Association(Name:="Auction_Shipping", Storage:="_Shippings", ThisKey:="auctionID", OtherKey:="AuctionID")> _
    Public Property Shippings() As EntitySet(Of Shipping)
        Get
            Return Me._Shippings
        End Get
        Set(ByVal value As EntitySet(Of Shipping))
            ' Assign replaces the contents while keeping this EntitySet object, and with it the
            ' attach/detach callbacks bound in the constructor, instead of swapping the field for
            ' value.
            Me._Shippings.Assign(value)
        End Set
    End Property

    Private _Images As EntitySet(Of Image)
    ''' <summary>
    ''' Adding an image sets its Auction to this one; removing it clears that.
    ''' </summary>
    <Association(Name:="Auction_Image", Storage:="_Images", ThisKey:="auctionID", OtherKey:="auctionID")> _
    Public Property Images() As EntitySet(Of Image)
        Get
            Return Me._Images
        End Get
        Set(ByVal value As EntitySet(Of Image))
            Me._Images.Assign(value)
        End Set
    End Property

    Private _Category As EntityRef(Of Category)
    ''' <summary>
    ''' With no OtherKey, the association joins categoryID to Category's primary key. The property
    ''' is read-only, so a category is chosen by setting categoryID, and the EntityRef loads the row
    ''' on first read.
    ''' </summary>
    <Association(Name:="Category_Auction", Storage:="_Category", ThisKey:="categoryID", IsForeignKey:=True)> _
    Public ReadOnly Property Category() As Category
        Get
            Return Me._Category.Entity
        End Get
    End Property

    ''' <summary>
    ''' _Shippings calls this after a Shipping is added. Listeners on the auction are warned first,
    ''' and then the shipping's Auction property is pointed back here so both ends agree.
    ''' </summary>
    Private Sub attach_Shippings(ByVal entity As Shipping)
        Me.SendPropertyChanging()
        entity.Auction = Me
    End Sub

    Private Sub detach_Shippings(ByVal entity As Shipping)
        Me.SendPropertyChanging()
        entity.Auction = Nothing
    End Sub

    ''' <summary>
    ''' Together with Image.Auction this settles without looping. Trace for img.Auction = a: the
    ''' setter stores a and calls a.Images.Add(img), which lands here and assigns img.Auction = a
    ''' again. That inner call finds a already held and assigned, so it does nothing.
    ''' </summary>
    Private Sub attach_Images(ByVal entity As Image)
        Me.SendPropertyChanging()
        entity.Auction = Me
    End Sub

    ''' <summary>
    ''' This mirrors attach_Images. Image.Auction = Nothing clears its EntityRef before calling
    ''' Images.Remove, so the inner img.Auction = Nothing finds Nothing already assigned and stops.
    ''' </summary>
    Private Sub detach_Images(ByVal entity As Image)
        Me.SendPropertyChanging()
        entity.Auction = Nothing
    End Sub

#Region "Change Tracking Code"
    Public Event PropertyChanging As PropertyChangingEventHandler Implements INotifyPropertyChanging.PropertyChanging
    Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

    Public Sub New()
        MyBase.New()
        ' Both sets must exist before anything reads Shippings or Images, because the getters
        ' return these fields and the setters call Assign on them. The callbacks tie each set to
        ' this instance.
        Me._Shippings = New EntitySet(Of Shipping)(AddressOf Me.attach_Shippings, AddressOf Me.detach_Shippings)
        Me._Images = New EntitySet(Of Image)(AddressOf Me.attach_Images, AddressOf Me.detach_Images)
        ' The EntityRef starts empty, so its HasLoadedOrAssignedValue stays False until a row is
        ' loaded or assigned.
        Me._Category = New EntityRef(Of Category)
    End Sub

    ''' <summary>
    ''' Every setter and every attach/detach callback in Auction routes through this one Overridable
    ''' method, so a subclass can change how all change warnings go out.
    ''' </summary>
    Protected Overridable Sub SendPropertyChanging()
        RaiseEvent PropertyChanging(Me, emptyChangingEventArgs)
    End Sub

    Protected Overridable Sub SendPropertyChanged(ByVal propertyName As [String])
        RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
    End Sub
#End Region
End Class

''' <summary>
''' Maps dbo.Bid. ownerID is the bidder's membership ProviderUserKey.
''' </summary>
<Table(Name:="dbo.Bid")> _
Public Class Bid
    Implements INotifyPropertyChanging, INotifyPropertyChanged
    Private Shared emptyChangingEventArgs As PropertyChangingEventArgs = New PropertyChangingEventArgs(String.Empty)

    Private _bidID As Integer
    <Column(Storage:="_bidID", AutoSync:=AutoSync.OnInsert, DbType:="Int NOT NULL IDENTITY", IsPrimaryKey:=True, IsDbGenerated:=True)> _
    Public Property bidID() As Integer
        Get
            Return Me._bidID
        End Get
        Set(ByVal value As Integer)
            If ((Me._bidID = value) = False) Then
                Me.SendPropertyChanging()
                Me._bidID = value
                Me.SendPropertyChanged("bidID")
            End If
        End Set
    End Property

    Private _auctionID As Integer
    ''' <summary>
    ''' auctionID here is a plain column. Bid has no association to Auction and no constructor, so
    ''' nothing ties a bid to a loaded Auction object or checks the integer that is set.
    ''' </summary>
    <Column(Storage:="_auctionID", DbType:="Int NOT NULL")> _
    Public Property auctionID() As Integer
        Get
            Return Me._auctionID
        End Get
        Set(ByVal value As Integer)
            If ((Me._auctionID = value) = False) Then
                Me.SendPropertyChanging()
                Me._auctionID = value
                Me.SendPropertyChanged("auctionID")
            End If
        End Set
    End Property

    Private _ownerID As Guid
    <Column(Storage:="_ownerID", DbType:="UniqueIdentifier NOT NULL")> _
    Public Property ownerID() As Guid
        Get
            Return Me._ownerID
        End Get
        Set(ByVal value As Guid)
            If ((Me._ownerID = value) = False) Then
                Me.SendPropertyChanging()
                Me._ownerID = value
                Me.SendPropertyChanged("ownerID")
            End If
        End Set
    End Property

    Private _bidAmount As Decimal
    <Column(Storage:="_bidAmount", DbType:="Money NOT NULL")> _
    Public Property bidAmount() As Decimal
        Get
            Return Me._bidAmount
        End Get
        Set(ByVal value As Decimal)
            ' Compared as Decimal, so 17.5 and 17.50 are the same amount to this setter and
            ' switching between them raises nothing.
            If ((Me._bidAmount = value) = False) Then
                Me.SendPropertyChanging()
                Me._bidAmount = value
                Me.SendPropertyChanged("bidAmount")
            End If
        End Set
    End Property

#Region "Change Tracking Code"
    Public Event PropertyChanging As PropertyChangingEventHandler Implements INotifyPropertyChanging.PropertyChanging
    Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

    Protected Overridable Sub SendPropertyChanging()
        RaiseEvent PropertyChanging(Me, emptyChangingEventArgs)
    End Sub

    Protected Overridable Sub SendPropertyChanged(ByVal propertyName As [String])
        RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
    End Sub
#End Region
End Class

''' <summary>
''' Maps dbo.Category. No page writes categories; the schema seeds them.
''' </summary>
<Table(Name:="dbo.Category")> _
Public Class Category
    Implements INotifyPropertyChanging, INotifyPropertyChanged
    Private Shared emptyChangingEventArgs As PropertyChangingEventArgs = New PropertyChangingEventArgs(String.Empty)

    Private _categoryID As Integer
    <Column(Storage:="_categoryID", AutoSync:=AutoSync.OnInsert, DbType:="Int NOT NULL IDENTITY", IsPrimaryKey:=True, IsDbGenerated:=True)> _
    Public Property categoryID() As Integer
        Get
            Return Me._categoryID
        End Get
        Set(ByVal value As Integer)
            If ((Me._categoryID = value) = False) Then
                Me.SendPropertyChanging()
                Me._categoryID = value
                Me.SendPropertyChanged("categoryID")
            End If
        End Set
    End Property

    Private _Name As String
    <Column(Storage:="_Name", DbType:="VarChar(50) NOT NULL", CanBeNull:=False)> _
    Public Property Name() As String
        Get
            Return Me._Name
        End Get
        Set(ByVal value As String)
            If (String.Equals(Me._Name, value) = False) Then
                Me.SendPropertyChanging()
                Me._Name = value
                Me.SendPropertyChanged("Name")
            End If
        End Set
    End Property

#Region "Change Tracking Code"
    Public Event PropertyChanging As PropertyChangingEventHandler Implements INotifyPropertyChanging.PropertyChanging
    Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

    Protected Overridable Sub SendPropertyChanging()
        RaiseEvent PropertyChanging(Me, emptyChangingEventArgs)
    End Sub

    Protected Overridable Sub SendPropertyChanged(ByVal propertyName As [String])
        RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
    End Sub
#End Region
End Class

''' <summary>
''' Maps dbo.Feedback: one score given on an auction.
''' </summary>
<Table(Name:="dbo.Feedback")> _
Public Class Feedback
    Implements INotifyPropertyChanging, INotifyPropertyChanged
    Private Shared emptyChangingEventArgs As PropertyChangingEventArgs = New PropertyChangingEventArgs(String.Empty)

    Private _feedbackID As Integer
    <Column(Storage:="_feedbackID", AutoSync:=AutoSync.OnInsert, DbType:="Int NOT NULL IDENTITY", IsPrimaryKey:=True, IsDbGenerated:=True)> _
    Public Property feedbackID() As Integer
        Get
            Return Me._feedbackID
        End Get
        Set(ByVal value As Integer)
            If ((Me._feedbackID = value) = False) Then
                Me.SendPropertyChanging()
                Me._feedbackID = value
                Me.SendPropertyChanged("feedbackID")
            End If
        End Set
    End Property

    Private _auctionID As Integer
    ''' <summary>
    ''' auctionID links a score to an auction by value only; with no EntityRef here, feedback for an
    ''' auction is found by querying Feedbacks on this column.
    ''' </summary>
    <Column(Storage:="_auctionID", DbType:="Int NOT NULL")> _
    Public Property auctionID() As Integer
        Get
            Return Me._auctionID
        End Get
        Set(ByVal value As Integer)
            If ((Me._auctionID = value) = False) Then
                Me.SendPropertyChanging()
                Me._auctionID = value
                Me.SendPropertyChanged("auctionID")
            End If
        End Set
    End Property

    Private _score As Integer
    <Column(Storage:="_score", DbType:="Int NOT NULL")> _
    Public Property score() As Integer
        Get
            Return Me._score
        End Get
        Set(ByVal value As Integer)
            ' No range is checked in this setter; any integer is stored as given.
            If ((Me._score = value) = False) Then
                Me.SendPropertyChanging()
                Me._score = value
                Me.SendPropertyChanged("score")
            End If
        End Set
    End Property

#Region "Change Tracking Code"
    Public Event PropertyChanging As PropertyChangingEventHandler Implements INotifyPropertyChanging.PropertyChanging
    Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

    Protected Overridable Sub SendPropertyChanging()
        RaiseEvent PropertyChanging(Me, emptyChangingEventArgs)
    End Sub

    Protected Overridable Sub SendPropertyChanged(ByVal propertyName As [String])
        RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
    End Sub
#End Region
End Class

''' <summary>
''' Maps dbo.Image: one uploaded picture of an auction, as bytes.
''' </summary>
<Table(Name:="dbo.Image")> _
Public Class Image
    Implements INotifyPropertyChanging, INotifyPropertyChanged
    Private Shared emptyChangingEventArgs As PropertyChangingEventArgs = New PropertyChangingEventArgs(String.Empty)

    Private _imageID As Integer
    <Column(Storage:="_imageID", AutoSync:=AutoSync.OnInsert, DbType:="Int NOT NULL IDENTITY", IsPrimaryKey:=True, IsDbGenerated:=True)> _
    Public Property imageID() As Integer
        Get
            Return Me._imageID
        End Get
        Set(ByVal value As Integer)
            If ((Me._imageID = value) = False) Then
                Me.SendPropertyChanging()
                Me._imageID = value
                Me.SendPropertyChanged("imageID")
            End If
        End Set
    End Property

    Private _auctionID As Integer
    <Column(Storage:="_auctionID", DbType:="Int NOT NULL")> _
    Public Property auctionID() As Integer
        Get
            Return Me._auctionID
        End Get
        Set(ByVal value As Integer)
            If ((Me._auctionID = value) = False) Then
                ' Once the Auction reference has been loaded or assigned, the raw key can't be
                ' changed directly. The exception stops auctionID and Auction from disagreeing, so
                ' an image is moved by setting Auction instead.
                If Me._Auction.HasLoadedOrAssignedValue Then
                    Throw New ForeignKeyReferenceAlreadyHasValueException()
                End If
                Me.SendPropertyChanging()
                Me._auctionID = value
                Me.SendPropertyChanged("auctionID")
            End If
        End Set
    End Property

    Private _image As Byte()
    ''' <summary>
    ''' UpdateCheck.Never leaves the picture bytes out of LINQ to SQL's optimistic concurrency
    ''' check, so an update or delete doesn't compare the whole blob in its WHERE clause.
    ''' </summary>
    <Column(Name:="image", Storage:="_image", DbType:="VarBinary(MAX) NOT NULL", CanBeNull:=False, UpdateCheck:=UpdateCheck.Never)> _
    Public Property image() As Byte()
        Get
            Return Me._image
        End Get
        Set(ByVal value As Byte())
            ' Object.Equals on arrays compares references. A fresh array with identical bytes
            ' counts as a change, while editing the held array in place and assigning it back
            ' raises nothing.
            If (Object.Equals(Me._image, value) = False) Then
                Me.SendPropertyChanging()
                Me._image = value
                Me.SendPropertyChanged("image")
            End If
        End Set
    End Property

    Private _Auction As EntityRef(Of Auction)
    <Association(Name:="Auction_Image", Storage:="_Auction", ThisKey:="auctionID", IsForeignKey:=True)> _
    Public Property Auction() As Auction
        Get
            Return Me._Auction.Entity
        End Get
        Set(ByVal value As Auction)
            Dim previousValue As Auction = Me._Auction.Entity
            ' The second test lets the first assignment through even when both sides are Nothing,
            ' so assigning Nothing to a never-loaded reference still marks it as assigned.
            If ((Object.Equals(previousValue, value) = False) _
                        OrElse (Me._Auction.HasLoadedOrAssignedValue = False)) Then
                Me.SendPropertyChanging()
                If (Not (previousValue) Is Nothing) Then
                    ' The reference is cleared before Remove so that detach_Images, which assigns
                    ' Nothing back through this setter, finds nothing left to do.
                    Me._Auction.Entity = Nothing
                    previousValue.Images.Remove(Me)
                End If
                Me._Auction.Entity = value
                If (Not (value) Is Nothing) Then
                    value.Images.Add(Me)
                    ' The key is copied from the auction; for an auction not yet inserted that
                    ' copy is 0 until its IDENTITY value comes back.
                    Me._auctionID = value.auctionID
                Else
                    ' CType(Nothing, Integer) is 0, so an image detached from its auction carries
                    ' auctionID 0.
                    Me._auctionID = CType(Nothing, Integer)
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
        ' Because the reference starts empty, auctionID can be set directly until Auction is
        ' loaded or assigned.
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
