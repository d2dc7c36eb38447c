''' <summary>
''' Defines the enums and plain structures that the editor and the ordering code pass around. These
''' cover the editing tools, image-frame and text elements placed on pages, orders with their body
''' and header lines, shipping, stock items and product formats. The structures only carry values in
''' public fields and hold no logic. Because they are value types, a new one starts with zeros,
''' Nothing strings and Color.Empty colours.
''' </summary>
Public Enum Editors
    AddFrame
    Color
    Crop
    Effect
    MasCrop
    None
    Rotate
    Split
    Spread
    Paint
    Text
    OpenInPhSh
End Enum
''' <summary>
''' Has the same members in the same order as Editors, so each Functions value equals its Editors
''' twin as an integer. For example, Crop is 2 in both, which lets a cast between the two enums map
''' name to name.
''' </summary>
Public Enum Functions
    AddFrame
    Color
    Crop
    Effect
    MasCrop
    None
    Rotate
    Split
    Spread
    Paint
    Text
    OpenInPhSh
End Enum

''' <summary>
''' Describes one image frame on a page. ID, PageIndex and Index identify the element, and the Crop
''' fields select the part of the image shown when ImageView is Crop.
''' </summary>
Public Structure TemplateProperty
    Public ID As PageElementsType
    Public PageIndex As Integer
    Public Index As Integer
    Public ImageView As TemplatesImageView
    Public BackColor As Color
    Public RotateAngle As Single
    Public Flip As TemplatesImageFlip
    Public EffectsType As Integer
    Public ShadowType As TemplatesShadow
    Public ShadowColor As Color
    Public GlowColor As Color
    Public GlowFrame As Color
    Public D3 As Boolean
    Public SuperGloss As Boolean
    Public ShapeType As TemplatesShape
    Public FrameSize As Integer
    Public FrameColor As Color
    Public LockProportionType As TemplatesLockProportion
    Public LockType As TemplatesLock
    Public X As Single
    Public Y As Single
    Public Width As Single
    Public Height As Single
    Public CropX As Single
    Public CropY As Single
    Public CropWidth As Single
    Public CropHeight As Single
    Public ShadowShiftX As Single
    Public ShadowShiftY As Single
    Public FileName As String
End Structure

Public Structure ShippingData
    Public ShippingID As Integer
    Public RegionID As Integer
    Public ShippName As String
    Public ShippNameEn As String
    Public Price As Single
    Public Coin As String
End Structure

''' <summary>
''' One order's header values plus its detail lines, kept in the two ArrayList fields.
''' </summary>
Public Structure OrderData
    Public OrderID As Integer
    Public AlbumID As Integer
    Public RegionID As Integer
    Public ClientOrderID As String
    Public ClientCode As String
    Public EventName As String
    Public OrderDate As String
    Public DateIn As String
    Public DateOut As String
    Public ShippingID As Integer
    Public ShippingPrice As Single
    Public SubPrice As Single
    Public TotalPrice As Single
    Public Pay As Single
    Public Notes As String
    Public TaxInvoice As String
    Public SourcePath As String
    Public ProServerAutoID As Integer
    Public ProColorAutoID As Integer
    Public PrintState As Integer
    Public Priority As Integer
    Public Status As Integer
    Public ErrMsg As String
    Public OrderCourse As String
    Public IsClose As Boolean
    Public Pages As String
    Public SN As String
    Public IsFinish As Boolean
    ''' <summary>
    ''' ArrayList is a reference type, so copying an OrderData copies only the references, and both
    ''' copies then share and change the same lists. The fields stay Nothing until a list is
    ''' assigned.
    ''' </summary>
    Public OrderBodyDetail As ArrayList
    Public OrderHeaderDetail As ArrayList

End Structure
Public Structure OrdersBodyData
    Public OrderID As Integer
    Public ItemIndex As Integer
    Public SizeID As Integer
    Public ProductIndex As Integer
    Public ItemCode As String
    Public ItemData As String
    Public Quantity As Single
End Structure
Public Structure OrdersHeaderData
    Public OrderID As Integer
    Public ItemIndex As Integer
    Public QuantityIndex As Single
    Public HaltFlag As Boolean
    Public HaltMsg As String
    Public ErrMsg As String
    Public Pages As String
    Public StationAutoID As String
    Public Status As Integer
End Structure

''' <summary>
''' Stored as a Byte; the gaps group the formats as verticals 1–3, horizontals 10–14 and cards
''' 100–101. Several names below share one value. For example, Album, Cascade and EightBySix are all
''' 10, so ToString on such a value may return any of the names. A Select Case listing two aliases
''' of the same value runs only the first matching Case.
''' </summary>
Public Enum ProductTypeID As Byte
    Vert1 = 1
    Vert2 = 2
    Vert3 = 3
    Horz1 = 10
    Horz2 = 11
    Horz3 = 12
    Horz4 = 13
    Horz5 = 14
    Card1 = 100
    Card2 = 101
    ' Other names of the products above. Open and New route these album formats (the New Album
    ' wizard's six) to the album editor, and cards to the card editor.
    Album = Horz1
    Album2 = Horz2
    Album3 = Vert1
    NewProduct = Horz4
    NewProduct2 = Horz5
    NewProduct3 = Vert3
    Card = Card1
    Ppcard = Card2
    ' Import routes every album format to the album editor.
    Folio = Vert1
    Twixt = Vert2
    Window = Vert3
    Cascade = Horz1
    CascadeCloned = Horz2
    WallArt = Horz3
    CardTriptych = Horz4
    Mounting = Horz5
    CardClosed = Card2
    ' The order sizes: the vertical formats and the horizontal ones.
    NineBySix = Vert1
    EightBySeven = Vert3
    EightBySix = Horz1
    NineBySeven = Horz2
    ''' <summary>
    ''' Equals Horz5 (14), the same value as NewProduct2 and Mounting.
    ''' </summary>
    NineBySixTablet = Horz5
End Enum

Public Structure ItemData
    Public ItemCode As String
    Public ItemName As String
    Public MaxS As Integer
    Public MinS As Integer
    Public InS As Integer
    Public OutS As Integer
    Public IsActive As Integer
    Public IsGlobal As Integer
End Structure

''' <summary>
''' Describes one text element on a page, identified like TemplateProperty by ID, PageIndex and
''' Index. FontStyles is a flags value, so Bold Or Italic is stored as one number.
''' </summary>
Public Structure TextProperty
    Public ID As PageElementsType
    Public PageIndex As Integer
    Public Index As Integer
    Public FontStyles As FontStyle
    Public FontUnit As GraphicsUnit
    Public FontSize As Single
    Public FontName As String
    Public FontHeight As Single
    Public TextAlign As ContentAlignment
    Public FontColor As Color
    Public BackColor As Color
    Public RotateAngle As Single
    Public EffectsType As Integer
    Public SuperGloss As Boolean
    Public ShadowType As TemplatesShadow
    Public ShadowColor As Color
    Public RTL As Integer
    Public X As Single
    Public Y As Single
    Public Width As Single
    Public Height As Single
    Public TextString As String
End Structure

Public Enum PositionEnum
    BeforeLeft
    BeforeRight
    AtEnd
End Enum
Public Enum AlbumOption
    Basic
    Advanced
End Enum
Public Enum TabletMode
    TabletOn
    TabletOff
End Enum
Public Enum ProductDir
    English
    Hebrew
End Enum
