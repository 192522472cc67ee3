''' <summary>
''' Holds one print profile's settings for bills and related documents in a single mutable object,
''' Print_Configuration, whose members are mostly plain get/set properties over private fields.
''' Besides scalar settings (page size, skips, margins, image boxes, company header layout and
''' fonts, and many Boolean or Integer switches), it keeps fourteen 11-slot String arrays for header
''' and item fields, read and written through parameterised properties. The read-only properties
''' Caption through Alignment return the fixed slot numbers 0 to 9 that callers use as those
''' indices. Construction fills only the Caption slot of each array, so callers then set the
''' remaining slots and scalar properties before other code reads the object.
''' </summary>
Module ModPrint
    ''' <summary>
    ''' Every member is a field, a property or the constructor, so filling a profile means creating
    ''' it with New and then setting properties one at a time.
    ''' </summary>
    Public Class Print_Configuration
        ''' <summary>
        ''' Profile identifier exposed as Profile_Id; it is stored and returned unchanged and stays
        ''' 0 until set.
        ''' </summary>
        Private Prop_Profile_Id As Integer
        ''' <summary>
        ''' Backing field for Dos_Mode; it defaults to False, so a new instance has this switch off
        ''' until a caller sets it.
        ''' </summary>
        Private Prop_Dos_Mode As Boolean
        ''' <summary>
        ''' Integer exposed as DOS_Bill_Width. It is held separately from Document_Width, so the two
        ''' can disagree, and nothing in this class reconciles them or limits the range.
        ''' </summary>
        Private Prop_DOS_Bill_Width As Integer
        ''' <summary>
        ''' Page dimensions exposed as Document_Width and Document_Height. No units are fixed here,
        ''' and IsLandscape is stored on its own, so changing it does not swap these two values.
        ''' </summary>
        Private Prop_Document_Width As Integer
        Private Prop_Document_Height As Integer
        Private Prop_Landscape As Boolean
        ''' <summary>
        ''' Top_Skip, Bottom_Skip and AckBottom_Skip are three independent Integers. Their setters
        ''' do no clamping, unlike the two address Top setters, so negative values are kept as
        ''' given.
        ''' </summary>
        Private Prop_Top_Skip As Integer
        Private Prop_Bottom_Skip As Integer
        Private Prop_AckBottom_Skip As Integer
        ''' <summary>
        ''' Backing field for RawPrint. It is separate from Dos_Mode, so both can be True at once,
        ''' and any precedence between them is decided by the code that reads them.
        ''' </summary>
        Private Prop_RawPrint As Boolean
        ''' <summary>
        ''' Auto_Cut and Open_CashDraw are Strings, not Booleans. They start as Nothing and are
        ''' handed back exactly as stored, so whatever content they carry is interpreted outside
        ''' this class.
        ''' </summary>
        Private Prop_Auto_Cut As String
        Private Prop_Open_CashDraw As String
        ''' <summary>
        ''' The twenty message fields, unlike the other String fields, start as an empty string.
        ''' Reading Message_1 to Message_20 before any assignment therefore yields "" rather than
        ''' Nothing, and calling string methods on them does not fail on a null reference.
        ''' </summary>
        Private Prop_Message_1 As String = ""
        Private Prop_Message_2 As String = ""
        Private Prop_Message_3 As String = ""
        Private Prop_Message_4 As String = ""
        Private Prop_Message_5 As String = ""
        Private Prop_Message_6 As String = ""
        Private Prop_Message_7 As String = ""
        Private Prop_Message_8 As String = ""
        Private Prop_Message_9 As String = ""
        Private Prop_Message_10 As String = ""
        Private Prop_Message_11 As String = ""
        Private Prop_Message_12 As String = ""
        Private Prop_Message_13 As String = ""
        Private Prop_Message_14 As String = ""
        Private Prop_Message_15 As String = ""
        Private Prop_Message_16 As String = ""
        Private Prop_Message_17 As String = ""
        Private Prop_Message_18 As String = ""
        Private Prop_Message_19 As String = ""
        Private Prop_Message_20 As String = ""
        ''' <summary>
        ''' Starts as Nothing. Printer_Name returns it as is, so code that reads it before the
        ''' profile is filled receives Nothing rather than an empty name.
        ''' </summary>
        Private Prop_Printer_Name As String
        ''' <summary>
        ''' Value behind Design_FileName; it is stored verbatim, and this class neither opens it nor
        ''' checks that a file exists.
        ''' </summary>
        Private Prop_Design_FileName As String
        ''' <summary>
        ''' Only top, left and right margins are held here; the class has no bottom margin member.
        ''' </summary>
        Private Prop_Margin_Top As Integer
        Private Prop_Margin_Left As Integer
        Private Prop_Margin_Right As Integer
        ''' <summary>
        ''' Image, Flyer_Image, UPIImage and FooterImage each pair a String with Top, Height, Left
        ''' and Width Integers. The four boxes are independent, and nothing checks that they stay
        ''' inside Document_Width and Document_Height or that they do not overlap.
        ''' </summary>
        Private Prop_Image As String
        Private Prop_Image_Top As Integer
        Private Prop_Image_Height As Integer
        Private Prop_Image_Left As Integer
        Private Prop_Image_Width As Integer
        Private Prop_Flyer_Image As String
        Private Prop_Flyer_Top As Integer
        Private Prop_Flyer_Height As Integer
        Private Prop_Flyer_Left As Integer
        Private Prop_Flyer_Width As Integer
        ''' <summary>
        ''' The company header blocks that follow (CompName, CompTagLine, CompAddr1, CompAddr2) hold
        ''' position, size, font and alignment only. CompTitle is the one text value among them; the
        ''' class holds no text for the tag line or the addresses.
        ''' </summary>
        Private Prop_CompTitle As String
        ''' <summary>
        ''' Each company header block uses the same eight members in the same order: Top, Left,
        ''' Height, Width, Font_Name, Font_Size, Font_Bold and Align.
        ''' </summary>
        Private Prop_CompName_Top As Integer
        Private Prop_CompName_Left As Integer
        Private Prop_CompName_Height As Integer
        Private Prop_CompName_Width As Integer
        Private Prop_CompName_Font_Name As String
        Private Prop_CompName_Font_Size As Integer
        ''' <summary>
        ''' Font_Bold is an Integer rather than a Boolean, so any value can be stored; how zero and
        ''' nonzero values are read is left to the caller.
        ''' </summary>
        Private Prop_CompName_Font_Bold As Integer
        ''' <summary>
        ''' Alignment is kept as free text, and nothing restricts it to a fixed set of values.
        ''' </summary>
        Private Prop_CompName_Align As String
        Private Prop_CompTagLine_Top As Integer
        Private Prop_CompTagLine_Left As Integer
        Private Prop_CompTagLine_Height As Integer
        Private Prop_CompTagLine_Width As Integer
        Private Prop_CompTagLine_Font_Name As String
        Private Prop_CompTagLine_Font_Size As Integer
        Private Prop_CompTagLine_Font_Bold As Integer
        Private Prop_CompTagLine_Align As String
        Private Prop_CompAddr1_Top As Integer
        Private Prop_CompAddr1_Left As Integer
        Private Prop_CompAddr1_Height As Integer
        Private Prop_CompAddr1_Width As Integer
        Private Prop_CompAddr1_Font_Name As String
        Private Prop_CompAddr1_Font_Size As Integer
        Private Prop_CompAddr1_Font_Bold As Integer
        Private Prop_CompAddr1_Align As String
        Private Prop_CompAddr2_Top As Integer
        Private Prop_CompAddr2_Left As Integer
        Private Prop_CompAddr2_Height As Integer
        Private Prop_CompAddr2_Width As Integer
        Private Prop_CompAddr2_Font_Name As String
        Private Prop_CompAddr2_Font_Size As Integer
        Private Prop_CompAddr2_Font_Bold As Integer
        Private Prop_CompAddr2_Align As String
        ''' <summary>
        ''' Font size exposed as Language_Font_Size. It is separate from the company block font
        ''' sizes and is not tied to any of them.
        ''' </summary>
        Private Prop_Language_Font_Size As Integer
        ''' <summary>
        ''' Print_Boxes and Print_ItemId are on/off switches that default to False.
        ''' </summary>
        Private Prop_Print_Boxes As Boolean
        Private Prop_Print_ItemId As Boolean
        ''' <summary>
        ''' Backing field for Print_Acknowledgement, whose getter assigns to the property name
        ''' instead of using Return. The result is the same.
        ''' </summary>
        Private Prop_Acknowledgement As Boolean
        ''' <summary>
        ''' Explicitly set to 0, which equals the Integer default, so Print_DeliverySlip reads 0 on
        ''' a new instance. It is an Integer, not a Boolean, so values other than 0 and 1 can be
        ''' stored.
        ''' </summary>
        Private Prop_DeliverySlip As Integer = 0
        ''' <summary>
        ''' The delivery slip members carry their own profile id and printer name, separate from
        ''' Profile_Id and Printer_Name, so one configuration object can refer to a second profile
        ''' and printer.
        ''' </summary>
        Private Prop_DeliverySlip_RemindItem As Integer
        Private Prop_DeliverySlip_ProfileId As Integer
        Private Prop_DeliverySlip_PrinterName As String
        ''' <summary>
        ''' Print_ItemDiscount and Print_ItemDiscountPerc are independent Booleans. Both can be True
        ''' together, and this class does not make them exclusive.
        ''' </summary>
        Private Prop_ItemDiscount As Boolean
        Private Prop_ItemDiscountPerc As Boolean
        ''' <summary>
        ''' Print_Pending_Outstanding and Print_Pending_Due are read through getters that assign to
        ''' the property name, which returns the field just as Return would.
        ''' </summary>
        Private Prop_Pending_Outstanding As Boolean
        Private Prop_Pending_Due As Boolean
        ''' <summary>
        ''' RollSheet and Print_A4Cut_Sheet are separate Booleans. Nothing here stops both from
        ''' being True, so the reading code decides which one wins.
        ''' </summary>
        Private Prop_RollSheet As Boolean
        ''' <summary>
        ''' Integer exposed as LineItemHeight; it is stored as given, zero and negative values
        ''' included.
        ''' </summary>
        Private Prop_LineItemHeight As Integer
        ''' <summary>
        ''' Print_Tot_Qty through Print_Vat_Details are plain Boolean switches, and each is False
        ''' until set.
        ''' </summary>
        Private Prop_Print_Tot_Qty As Boolean
        Private Prop_Print_Tot_Weight As Boolean
        Private Prop_Print_Tender_Dtl As Boolean
        Private Prop_Print_Cust_Address1 As Boolean
        Private Prop_Print_Cust_Address2 As Boolean
        Private Prop_Print_Cust_PlaceCity As Boolean
        Private Prop_Print_Cust_Phone As Boolean
        Private Prop_Print_A4Cut_Sheet As Boolean
        Private Prop_Print_Vat_Details As Boolean
        ''' <summary>
        ''' The tax summary, duplicate, A4, sort, profit, price label, MRP, GST split and short name
        ''' switches are Integers rather than Booleans. They default to 0 and accept any value, so a
        ''' reader that tests for 1 and one that tests for nonzero can behave differently on the
        ''' same setting.
        ''' </summary>
        Private Prop_Print_Tax_Summary As Integer
        Private Prop_Print_FillBlack_Duplicate As Integer
        Private Prop_Print_A4_BasicAmt As Integer
        Private Prop_Print_A4_Duplicate As Integer
        Private Prop_Print_A4_SalesMan As Integer
        Private Prop_Print_A4_Loyalty As Integer
        ''' <summary>
        ''' Print_Tax_Prefix and Print_Delivery_Prefix start as Nothing, not "". Concatenating them
        ''' with &amp; before they are set adds no text and raises no error, but calling a String
        ''' method on them would fail.
        ''' </summary>
        Private Prop_Print_Tax_Prefix As String
        Private Prop_Print_Delivery_Prefix As String
        ''' <summary>
        ''' Height exposed as Print_Barcode_Height; it is stored unchanged, with no lower or upper
        ''' bound.
        ''' </summary>
        Private Prop_Print_Barcode_Height As Integer
        Private Prop_Print_Sort_Item_Name As Integer
        Private Prop_Print_Profit As Integer
        ''' <summary>
        ''' The price label options are Integers that default to 0. They are exposed through
        ''' properties whose names differ from these field names, so match them by their getters
        ''' when tracing.
        ''' </summary>
        Private Prop_Pricelable_Mrp_As_Selling As Integer
        Private Prop_PriceLable_Selling As Integer
        Private Prop_PriceLable_Print_ItemCode As Integer
        Private Prop_PriceLable_CrossMrp As Integer
        Private Prop_Print_Mrp As Integer
        Private Prop_FooterImage As String
        Private Prop_FooterImage_Top As Integer
        Private Prop_FooterImage_Height As Integer
        Private Prop_FooterImage_Left As Integer
        Private Prop_FooterImage_Width As Integer
        ''' <summary>
        ''' Heading text exposed as Print_Head_Title. It is a single scalar, unlike the indexed
        ''' Print_Head_* properties that read 11-slot arrays.
        ''' </summary>
        Private Prop_Print_Head_Title As String
        ''' <summary>
        ''' Backing field for Preview_Before_Print; it is False by default.
        ''' </summary>
        Private Prop_Preview_Before_Print As Boolean
        Private Prop_UPIImage As String
        Private Prop_UPIImage_Top As Integer
        Private Prop_UPIImage_Height As Integer
        Private Prop_UPIImage_Left As Integer
        Private Prop_UPIImage_Width As Integer
        ''' <summary>
        ''' Print_Gst_Split and Print_Short_Name are Integer switches that are 0 until set. The
        ''' second property is named Print_Short_Name, with an underscore that its field name lacks.
        ''' </summary>
        Private Prop_Print_Gst_Split As Integer
        Private Prop_Print_ShortName As Integer
        ''' <summary>
        ''' Caption through Alignment are constant slot numbers, 0 to 9, for indexing the header and
        ''' item arrays declared further down. Each getter returns a literal and has no setter, so
        ''' the slot layout cannot change at run time. Example: cfg.Print_Item_Desc(cfg.FontSize)
        ''' reads slot 7 of Prop_Item_Desc.
        ''' </summary>
        Public ReadOnly Property Caption As Integer
            Get
                Return 0
            End Get
        End Property
        ''' <summary>
        ''' Slot 1 of each array. The name Print is an index here, not an action, and reading it
        ''' prints nothing.
        ''' </summary>
        Public ReadOnly Property Print As Integer
            Get
                Return 1
            End Get
        End Property
        ''' <summary>
        ''' Top, Left, Width and Height return slot numbers 2 to 5, not coordinates. The coordinate
        ''' values for company blocks and images live in separately named Integer properties such as
        ''' CompName_Top.
        ''' </summary>
        Public ReadOnly Property Top As Integer
            Get
                Return 2
            End Get
        End Property
        Public ReadOnly Property Left As Integer
            Get
                Return 3
            End Get
        End Property
        Public ReadOnly Property Width As Integer
            Get
                Return 4
            End Get
        End Property
        Public ReadOnly Property Height As Integer
            Get
                Return 5
            End Get
        End Property
        ''' <summary>
        ''' FontName, FontSize and FontBold return slots 6, 7 and 8. Every array is of type String,
        ''' so a font size or bold flag stored in those slots is text, and the reader must convert
        ''' it.
        ''' </summary>
        Public ReadOnly Property FontName As Integer
            Get
                Return 6
            End Get
        End Property
        Public ReadOnly Property FontSize As Integer
            Get
                Return 7
            End Get
        End Property
        Public ReadOnly Property FontBold As Integer
            Get
                Return 8
            End Get
        End Property
        ''' <summary>
        ''' Alignment is the last named slot, 9. The arrays are created with upper bound 10, so slot
        ''' 10 exists but has no named constant.
        ''' </summary>
        Public ReadOnly Property Alignment As Integer
            Get
                Return 9
            End Get
        End Property
        ''' <summary>
        ''' From here on, properties mostly just return or assign their backing field. The
        ''' exceptions are the two address Top setters, which clamp values, and the indexed
        ''' properties, which address array slots.
        ''' </summary>
        Public Property Profile_Id As Integer
            Get
                Return Prop_Profile_Id
            End Get
            Set(value As Integer)
                Prop_Profile_Id = value
            End Set
        End Property
        Public Property Dos_Mode As Boolean
            Get
                Return Prop_Dos_Mode
            End Get
            Set(value As Boolean)
                Prop_Dos_Mode = value
            End Set
        End Property
        ''' <summary>
        ''' RawPrint is a plain pass-through; setting it does not change Dos_Mode or any other
        ''' field.
        ''' </summary>
        Public Property RawPrint As Boolean
            Get
                Return Prop_RawPrint
            End Get
            Set(value As Boolean)
                Prop_RawPrint = value
            End Set
        End Property
        Public Property DOS_Bill_Width As Integer
            Get
                Return Prop_DOS_Bill_Width
            End Get
            Set(value As Integer)
                Prop_DOS_Bill_Width = value
            End Set
        End Property
        Public Property Document_Width As Integer
            Get
                Return Prop_Document_Width
            End Get
            Set(value As Integer)
                Prop_Document_Width = value
            End Set
        End Property
        Public Property Document_Height As Integer
            Get
                Return Prop_Document_Height
            End Get
            Set(value As Integer)
                Prop_Document_Height = value
            End Set
        End Property
        Public Property IsLandscape As Boolean
            Get
                Return Prop_Landscape
            End Get
            Set(value As Boolean)
                Prop_Landscape = value
            End Set
        End Property
        ''' <summary>
        ''' Top_Skip is stored as given, with no check against Document_Height.
        ''' </summary>
        Public Property Top_Skip As Integer
            Get
                Return Prop_Top_Skip
            End Get
            Set(value As Integer)
                Prop_Top_Skip = value
            End Set
        End Property
        Public Property Bottom_Skip As Integer
            Get
                Return Prop_Bottom_Skip
            End Get
            Set(value As Integer)
                Prop_Bottom_Skip = value
            End Set
        End Property
        Public Property AckBottom_Skip As Integer
            Get
                Return Prop_AckBottom_Skip
            End Get
            Set(value As Integer)
                Prop_AckBottom_Skip = value
            End Set
        End Property
        ''' <summary>
        ''' Auto_Cut returns the stored String unchanged, and it is Nothing until assigned.
        ''' </summary>
        Public Property Auto_Cut As String
            Get
                Return Prop_Auto_Cut
            End Get
            Set(value As String)
                Prop_Auto_Cut = value
            End Set
        End Property
        Public Property Open_CashDraw As String
            Get
                Return Prop_Open_CashDraw
            End Get
            Set(value As String)
                Prop_Open_CashDraw = value
            End Set
        End Property
        ''' <summary>
        ''' Message_1 to Message_20 are twenty independent properties with identical get/set code.
        ''' There is no indexed form, so code that loops over them has to name each property.
        ''' </summary>
        Public Property Message_1 As String
            Get
                Return Prop_Message_1
            End Get
            Set(value As String)
                Prop_Message_1 = value
            End Set
        End Property
        Public Property Message_2 As String
            Get
                Return Prop_Message_2
            End Get
            Set(value As String)
                Prop_Message_2 = value
            End Set
        End Property
        Public Property Message_3 As String
            Get
                Return Prop_Message_3
            End Get
            Set(value As String)
                Prop_Message_3 = value
            End Set
        End Property
        Public Property Message_4 As String
            Get
                Return Prop_Message_4
            End Get
            Set(value As String)
                Prop_Message_4 = value
            End Set
        End Property
        Public Property Message_5 As String
            Get
                Return Prop_Message_5
            End Get
            Set(value As String)
                Prop_Message_5 = value
            End Set
        End Property
        Public Property Message_6 As String
            Get
                Return Prop_Message_6
            End Get
            Set(value As String)
                Prop_Message_6 = value
            End Set
        End Property
        Public Property Message_7 As String
            Get
                Return Prop_Message_7
            End Get
            Set(value As String)
                Prop_Message_7 = value
            End Set
        End Property
        Public Property Message_8 As String
            Get
                Return Prop_Message_8
            End Get
            Set(value As String)
                Prop_Message_8 = value
            End Set
        End Property
        Public Property Message_9 As String
            Get
                Return Prop_Message_9
            End Get
            Set(value As String)
                Prop_Message_9 = value
            End Set
        End Property
        Public Property Message_10 As String
            Get
                Return Prop_Message_10
            End Get
            Set(value As String)
                Prop_Message_10 = value
            End Set
        End Property
        Public Property Message_11 As String
            Get
                Return Prop_Message_11
            End Get
            Set(value As String)
                Prop_Message_11 = value
            End Set
        End Property
        Public Property Message_12 As String
            Get
                Return Prop_Message_12
            End Get
            Set(value As String)
                Prop_Message_12 = value
            End Set
        End Property
        Public Property Message_13 As String
            Get
                Return Prop_Message_13
            End Get
            Set(value As String)
                Prop_Message_13 = value
            End Set
        End Property
        Public Property Message_14 As String
            Get
                Return Prop_Message_14
            End Get
            Set(value As String)
                Prop_Message_14 = value
            End Set
        End Property
        Public Property Message_15 As String
            Get
                Return Prop_Message_15
            End Get
            Set(value As String)
                Prop_Message_15 = value
            End Set
        End Property
        Public Property Message_16 As String
            Get
                Return Prop_Message_16
            End Get
            Set(value As String)
                Prop_Message_16 = value
            End Set
        End Property
        Public Property Message_17 As String
            Get
                Return Prop_Message_17
            End Get
            Set(value As String)
                Prop_Message_17 = value
            End Set
        End Property
        Public Property Message_18 As String
            Get
                Return Prop_Message_18
            End Get
            Set(value As String)
                Prop_Message_18 = value
            End Set
        End Property
        Public Property Message_19 As String
            Get
                Return Prop_Message_19
            End Get
            Set(value As String)
                Prop_Message_19 = value
            End Set
        End Property
        Public Property Message_20 As String
            Get
                Return Prop_Message_20
            End Get
            Set(value As String)
                Prop_Message_20 = value
            End Set
        End Property
        Public Property Print_Boxes As Boolean
            Get
                Return Prop_Print_Boxes
            End Get
            Set(value As Boolean)
                Prop_Print_Boxes = value
            End Set
        End Property
        Public Property Print_ItemId As Boolean
            Get
                Return Prop_Print_ItemId
            End Get
            Set(value As Boolean)
                Prop_Print_ItemId = value
            End Set
        End Property
        Public Property Printer_Name As String
            Get
                Return Prop_Printer_Name
            End Get
            Set(value As String)
                Prop_Printer_Name = value
            End Set
        End Property
        Public Property Design_FileName As String
            Get
                Return Prop_Design_FileName
            End Get
            Set(value As String)
                Prop_Design_FileName = value
            End Set
        End Property
        ''' <summary>
        ''' Margin setters take any Integer, negative values included.
        ''' </summary>
        Public Property Margin_Top As Integer
            Get
                Return Prop_Margin_Top
            End Get
            Set(value As Integer)
                Prop_Margin_Top = value
            End Set
        End Property
        ''' <summary>
        ''' The property name differs from Margin_Left only in letter case. Visual Basic names are
        ''' case-insensitive, so callers may write Margin_Left or Margin_left interchangeably.
        ''' </summary>
        Public Property Margin_left As Integer
            Get
                Return Prop_Margin_Left
            End Get
            Set(value As Integer)
                Prop_Margin_Left = value
            End Set
        End Property
        Public Property Margin_Right As Integer
            Get
                Return Prop_Margin_Right
            End Get
            Set(value As Integer)
                Prop_Margin_Right = value
            End Set
        End Property
        ''' <summary>
        ''' Image holds a String only; the class neither loads the image nor checks that it exists.
        ''' </summary>
        Public Property Image As String
            Get
                Return Prop_Image
            End Get
            Set(value As String)
                Prop_Image = value
            End Set
        End Property
        Public Property Image_Top As Integer
            Get
                Return Prop_Image_Top
            End Get
            Set(value As Integer)
                Prop_Image_Top = value
            End Set
        End Property
        Public Property Image_Height As Integer
            Get
                Return Prop_Image_Height
            End Get
            Set(value As Integer)
                Prop_Image_Height = value
            End Set
        End Property
        Public Property Image_Left As Integer
            Get
                Return Prop_Image_Left
            End Get
            Set(value As Integer)
                Prop_Image_Left = value
            End Set
        End Property
        Public Property Image_Width As Integer
            Get
                Return Prop_Image_Width
            End Get
            Set(value As Integer)
                Prop_Image_Width = value
            End Set
        End Property
        ''' <summary>
        ''' The flyer box mirrors the Image box, one String plus four Integers, and there is no link
        ''' between the two boxes.
        ''' </summary>
        Public Property Flyer_Image As String
            Get
                Return Prop_Flyer_Image
            End Get
            Set(value As String)
                Prop_Flyer_Image = value
            End Set
        End Property
        Public Property Flyer_Top As Integer
            Get
                Return Prop_Flyer_Top
            End Get
            Set(value As Integer)
                Prop_Flyer_Top = value
            End Set
        End Property
        Public Property Flyer_Height As Integer
            Get
                Return Prop_Flyer_Height
            End Get
            Set(value As Integer)
                Prop_Flyer_Height = value
            End Set
        End Property
        Public Property Flyer_Left As Integer
            Get
                Return Prop_Flyer_Left
            End Get
            Set(value As Integer)
                Prop_Flyer_Left = value
            End Set
        End Property
        Public Property Flyer_Width As Integer
            Get
                Return Prop_Flyer_Width
            End Get
            Set(value As Integer)
                Prop_Flyer_Width = value
            End Set
        End Property
        ''' <summary>
        ''' UPIImage holds a String only, and setting it does not reset its Top, Height, Left or
        ''' Width.
        ''' </summary>
        Public Property UPIImage As String
            Get
                Return Prop_UPIImage
            End Get
            Set(value As String)
                Prop_UPIImage = value
            End Set
        End Property
        Public Property UPIImage_Top As Integer
            Get
                Return Prop_UPIImage_Top
            End Get
            Set(value As Integer)
                Prop_UPIImage_Top = value
            End Set
        End Property
        Public Property UPIImage_Height As Integer
            Get
                Return Prop_UPIImage_Height
            End Get
            Set(value As Integer)
                Prop_UPIImage_Height = value
            End Set
        End Property
        Public Property UPIImage_Left As Integer
            Get
                Return Prop_UPIImage_Left
            End Get
            Set(value As Integer)
                Prop_UPIImage_Left = value
            End Set
        End Property
        Public Property UPIImage_Width As Integer
            Get
                Return Prop_UPIImage_Width
            End Get
            Set(value As Integer)
                Prop_UPIImage_Width = value
            End Set
        End Property
        ''' <summary>
        ''' FooterImage and its four Integers are separate from Image, so the two images can use
        ''' different positions and sizes.
        ''' </summary>
        Public Property FooterImage As String
            Get
                Return Prop_FooterImage
            End Get
            Set(value As String)
                Prop_FooterImage = value
            End Set
        End Property
        Public Property FooterImage_Top As Integer
            Get
                Return Prop_FooterImage_Top
            End Get
            Set(value As Integer)
                Prop_FooterImage_Top = value
            End Set
        End Property
        Public Property FooterImage_Height As Integer
            Get
                Return Prop_FooterImage_Height
            End Get
            Set(value As Integer)
                Prop_FooterImage_Height = value
            End Set
        End Property
        Public Property FooterImage_Left As Integer
            Get
                Return Prop_FooterImage_Left
            End Get
            Set(value As Integer)
                Prop_FooterImage_Left = value
            End Set
        End Property
        Public Property FooterImage_Width As Integer
            Get
                Return Prop_FooterImage_Width
            End Get
            Set(value As Integer)
                Prop_FooterImage_Width = value
            End Set
        End Property
        Public Property RollSheet As Boolean
            Get
                Return Prop_RollSheet
            End Get
            Set(value As Boolean)
                Prop_RollSheet = value
            End Set
        End Property
        Public Property LineItemHeight As Integer
            Get
                Return Prop_LineItemHeight
            End Get
            Set(value As Integer)
                Prop_LineItemHeight = value
            End Set
        End Property
        Public Property Print_Tot_Qty As Boolean
            Get
                Return Prop_Print_Tot_Qty
            End Get
            Set(value As Boolean)
                Prop_Print_Tot_Qty = value
            End Set
        End Property
        Public Property Print_Tot_Weight As Boolean
            Get
                Return Prop_Print_Tot_Weight
            End Get
            Set(value As Boolean)
                Prop_Print_Tot_Weight = value
            End Set
        End Property
        Public Property Print_Tender_Dtl As Boolean
            Get
                Return Prop_Print_Tender_Dtl
            End Get
            Set(value As Boolean)
                Prop_Print_Tender_Dtl = value
            End Set
        End Property
        Public Property Print_Cust_Address1 As Boolean
            Get
                Return Prop_Print_Cust_Address1
            End Get
            Set(value As Boolean)
                Prop_Print_Cust_Address1 = value
            End Set
        End Property
        Public Property Print_Cust_Address2 As Boolean
            Get
                Return Prop_Print_Cust_Address2
            End Get
            Set(value As Boolean)
                Prop_Print_Cust_Address2 = value
            End Set
        End Property
        Public Property Print_Cust_PlaceCity As Boolean
            Get
                Return Prop_Print_Cust_PlaceCity
            End Get
            Set(value As Boolean)
                Prop_Print_Cust_PlaceCity = value
            End Set
        End Property
        Public Property Print_Cust_Phone As Boolean
            Get
                Return Prop_Print_Cust_Phone
            End Get
            Set(value As Boolean)
                Prop_Print_Cust_Phone = value
            End Set
        End Property
        Public Property Print_Tax_Prefix As String
            Get
                Return Prop_Print_Tax_Prefix
            End Get
            Set(value As String)
                Prop_Print_Tax_Prefix = value
            End Set
        End Property
        Public Property Print_Delivery_Prefix As String
            Get
                Return Prop_Print_Delivery_Prefix
            End Get
            Set(value As String)
                Prop_Print_Delivery_Prefix = value
            End Set
        End Property
        Public Property CompTitle As String
            Get
                Return Prop_CompTitle
            End Get
            Set(value As String)
                Prop_CompTitle = value
            End Set
        End Property
        ''' <summary>
        ''' CompName_Top has no clamp, unlike the two address Top setters, so negative values pass
        ''' through unchanged.
        ''' </summary>
        Public Property CompName_Top As Integer
            Get
                Return Prop_CompName_Top
            End Get
            Set(value As Integer)
                Prop_CompName_Top = value
            End Set
        End Property
        Public Property CompName_Left As Integer
            Get
                Return Prop_CompName_Left
            End Get
            Set(value As Integer)
                Prop_CompName_Left = value
            End Set
        End Property
        Public Property CompName_Height As Integer
            Get
                Return Prop_CompName_Height
            End Get
            Set(value As Integer)
                Prop_CompName_Height = value
            End Set
        End Property
        Public Property CompName_Width As Integer
            Get
                Return Prop_CompName_Width
            End Get
            Set(value As Integer)
                Prop_CompName_Width = value
            End Set
        End Property
        Public Property CompName_Font_Name As String
            Get
                Return Prop_CompName_Font_Name
            End Get
            Set(value As String)
                Prop_CompName_Font_Name = value
            End Set
        End Property
        Public Property CompName_Font_Size As Integer
            Get
                Return Prop_CompName_Font_Size
            End Get
            Set(value As Integer)
                Prop_CompName_Font_Size = value
            End Set
        End Property
        ''' <summary>
        ''' Setting CompName_Font_Bold stores the Integer exactly as given; no mapping to True or
        ''' False happens here.
        ''' </summary>
        Public Property CompName_Font_Bold As Integer
            Get
                Return Prop_CompName_Font_Bold
            End Get
            Set(value As Integer)
                Prop_CompName_Font_Bold = value
            End Set
        End Property
        Public Property CompName_Align As String
            Get
                Return Prop_CompName_Align
            End Get
            Set(value As String)
                Prop_CompName_Align = value
            End Set
        End Property
        Public Property CompTagLine_Top As Integer
            Get
                Return Prop_CompTagLine_Top
            End Get
            Set(value As Integer)
                Prop_CompTagLine_Top = value
            End Set
        End Property
        Public Property CompTagLine_Left As Integer
            Get
                Return Prop_CompTagLine_Left
            End Get
            Set(value As Integer)
                Prop_CompTagLine_Left = value
            End Set
        End Property
        Public Property CompTagLine_Height As Integer
            Get
                Return Prop_CompTagLine_Height
            End Get
            Set(value As Integer)
                Prop_CompTagLine_Height = value
            End Set
        End Property
        Public Property CompTagLine_Width As Integer
            Get
                Return Prop_CompTagLine_Width
            End Get
            Set(value As Integer)
                Prop_CompTagLine_Width = value
            End Set
        End Property
        Public Property CompTagLine_Font_Name As String
            Get
                Return Prop_CompTagLine_Font_Name
            End Get
            Set(value As String)
                Prop_CompTagLine_Font_Name = value
            End Set
        End Property

        ''' <summary>
        ''' This property sits between the tag line font name and font size properties but belongs
        ''' to no header block; it reads only Prop_Print_Head_Title.
        ''' </summary>
        Public Property Print_Head_Title As String
            Get
                Return Prop_Print_Head_Title
            End Get
            Set(value As String)
                Prop_Print_Head_Title = value
            End Set
        End Property
        Public Property CompTagLine_Font_Size As Integer
            Get
                Return Prop_CompTagLine_Font_Size
            End Get
            Set(value As Integer)
                Prop_CompTagLine_Font_Size = value
            End Set
        End Property
        Public Property CompTagLine_Font_Bold As Integer
            Get
                Return Prop_CompTagLine_Font_Bold
            End Get
            Set(value As Integer)
                Prop_CompTagLine_Font_Bold = value
            End Set
        End Property
        Public Property CompTagLine_Align As String
            Get
                Return Prop_CompTagLine_Align
            End Get
            Set(value As String)
                Prop_CompTagLine_Align = value
            End Set
        End Property
        ''' <summary>
        ''' Top of the first address block. This is one of only two setters in the class that alter
        ''' the incoming value.
        ''' </summary>
        Public Property CompAddr1_Top As Integer
            Get
                Return Prop_CompAddr1_Top
            End Get
            Set(value As Integer)
                ' Negative inputs become 0, except the exact value -999, which is kept. Examples:
                ' -5 stores 0, -999 stores -999, and 0 or 40 are stored as given. Both operands of
                ' And are Booleans, so And acts as a logical and here; both comparisons always
                ' run, which causes no problem because neither has side effects.
                If value < 0 And value <> -999 Then value = 0
                Prop_CompAddr1_Top = value
            End Set
        End Property
        Public Property CompAddr1_Left As Integer
            Get
                Return Prop_CompAddr1_Left
            End Get
            Set(value As Integer)
                Prop_CompAddr1_Left = value
            End Set
        End Property
        Public Property CompAddr1_Height As Integer
            Get
                Return Prop_CompAddr1_Height
            End Get
            Set(value As Integer)
                Prop_CompAddr1_Height = value
            End Set
        End Property
        Public Property CompAddr1_Width As Integer
            Get
                Return Prop_CompAddr1_Width
            End Get
            Set(value As Integer)
                Prop_CompAddr1_Width = value
            End Set
        End Property
        Public Property CompAddr1_Font_Name As String
            Get
                Return Prop_CompAddr1_Font_Name
            End Get
            Set(value As String)
                Prop_CompAddr1_Font_Name = value
            End Set
        End Property
        Public Property CompAddr1_Font_Size As Integer
            Get
                Return Prop_CompAddr1_Font_Size
            End Get
            Set(value As Integer)
                Prop_CompAddr1_Font_Size = value
            End Set
        End Property
        Public Property CompAddr1_Font_Bold As Integer
            Get
                Return Prop_CompAddr1_Font_Bold
            End Get
            Set(value As Integer)
                Prop_CompAddr1_Font_Bold = value
            End Set
        End Property
        Public Property CompAddr1_Align As String
            Get
                Return Prop_CompAddr1_Align
            End Get
            Set(value As String)
                Prop_CompAddr1_Align = value
            End Set
        End Property
        ''' <summary>
        ''' The second address block's Top follows the same clamp as CompAddr1_Top. CompName_Top and
        ''' CompTagLine_Top have no such clamp, so they keep negative values.
        ''' </summary>
        Public Property CompAddr2_Top As Integer
            Get
                Return Prop_CompAddr2_Top
            End Get
            Set(value As Integer)
                ' Same rule as the first address block: -1 becomes 0, and -999 stays -999.
                ' Changing the excepted value here without also changing the CompAddr1_Top setter
                ' would make the two blocks treat the same input differently.
                If value < 0 And value <> -999 Then value = 0
                Prop_CompAddr2_Top = value
            End Set
        End Property
        Public Property CompAddr2_Left As Integer
            Get
                Return Prop_CompAddr2_Left
            End Get
            Set(value As Integer)
                Prop_CompAddr2_Left = value
            End Set
        End Property
        Public Property CompAddr2_Height As Integer
            Get
                Return Prop_CompAddr2_Height
            End Get
            Set(value As Integer)
                Prop_CompAddr2_Height = value
            End Set
        End Property
        Public Property CompAddr2_Width As Integer
            Get
                Return Prop_CompAddr2_Width
            End Get
            Set(value As Integer)
                Prop_CompAddr2_Width = value
            End Set
        End Property
        Public Property CompAddr2_Font_Name As String
            Get
                Return Prop_CompAddr2_Font_Name
            End Get
            Set(value As String)
                Prop_CompAddr2_Font_Name = value
            End Set
        End Property
        Public Property CompAddr2_Font_Size As Integer
            Get
                Return Prop_CompAddr2_Font_Size
            End Get
            Set(value As Integer)
                Prop_CompAddr2_Font_Size = value
            End Set
        End Property
        Public Property CompAddr2_Font_Bold As Integer
            Get
                Return Prop_CompAddr2_Font_Bold
            End Get
            Set(value As Integer)
                Prop_CompAddr2_Font_Bold = value
            End Set
        End Property
        Public Property CompAddr2_Align As String
            Get
                Return Prop_CompAddr2_Align
            End Get
            Set(value As String)
                Prop_CompAddr2_Align = value
            End Set
        End Property
        ''' <summary>
        ''' Boolean exposed as Preview_Before_Print; it is False on a new instance.
        ''' </summary>
        Public Property Preview_Before_Print As Boolean
            Get
                Return Prop_Preview_Before_Print
            End Get
            Set(value As Boolean)
                Prop_Preview_Before_Print = value
            End Set
        End Property
        Public Property Language_Font_Size As Integer
            Get
                Return Prop_Language_Font_Size
            End Get
            Set(value As Integer)
                Prop_Language_Font_Size = value
            End Set
        End Property
        ''' <summary>
        ''' The property is named Print_Acknowledgement, while its field is Prop_Acknowledgement.
        ''' </summary>
        Public Property Print_Acknowledgement As Boolean
            Get
                ' Assigning to the property name sets the getter's return value, so this behaves
                ' like Return Prop_Acknowledgement.
                Print_Acknowledgement = Prop_Acknowledgement
            End Get
            Set(value As Boolean)
                Prop_Acknowledgement = value
            End Set
        End Property
        ''' <summary>
        ''' Returns 0 on a new instance because of the explicit field initializer.
        ''' </summary>
        Public Property Print_DeliverySlip As Integer
            Get
                Return Prop_DeliverySlip
            End Get
            Set(value As Integer)
                Prop_DeliverySlip = value
            End Set
        End Property
        ''' <summary>
        ''' Integer exposed as Print_DeliverySlip_RemindItem; it is 0 until set and has no range
        ''' check.
        ''' </summary>
        Public Property Print_DeliverySlip_RemindItem As Integer
            Get
                Return Prop_DeliverySlip_RemindItem
            End Get
            Set(value As Integer)
                Prop_DeliverySlip_RemindItem = value
            End Set
        End Property
        ''' <summary>
        ''' The delivery slip profile id is separate from Profile_Id. The class does not copy one
        ''' into the other, so it stays 0 unless set.
        ''' </summary>
        Public Property Print_DeliverySlip_ProfileId As Integer
            Get
                Return Prop_DeliverySlip_ProfileId
            End Get
            Set(value As Integer)
                Prop_DeliverySlip_ProfileId = value
            End Set
        End Property
        ''' <summary>
        ''' Starts as Nothing and is independent of Printer_Name.
        ''' </summary>
        Public Property Print_DeliverySlip_PrinterName As String
            Get
                Return Prop_DeliverySlip_PrinterName
            End Get
            Set(value As String)
                Prop_DeliverySlip_PrinterName = value
            End Set
        End Property
        Public Property Print_ItemDiscount As Boolean
            Get
                Return Prop_ItemDiscount
            End Get
            Set(value As Boolean)
                Prop_ItemDiscount = value
            End Set
        End Property
        Public Property Print_ItemDiscountPerc As Boolean
            Get
                Return Prop_ItemDiscountPerc
            End Get
            Set(value As Boolean)
                Prop_ItemDiscountPerc = value
            End Set
        End Property
        Public Property Print_Pending_Outstanding As Boolean
            Get
                Print_Pending_Outstanding = Prop_Pending_Outstanding
            End Get
            Set(value As Boolean)
                Prop_Pending_Outstanding = value
            End Set
        End Property
        Public Property Print_Pending_Due As Boolean
            Get
                Print_Pending_Due = Prop_Pending_Due
            End Get
            Set(value As Boolean)
                Prop_Pending_Due = value
            End Set
        End Property
        ''' <summary>
        ''' Print_A4Cut_Sheet is a Boolean, while the A4 options below are Integers, so callers set
        ''' True or False here but numbers there.
        ''' </summary>
        Public Property Print_A4Cut_Sheet As Boolean
            Get
                Return Prop_Print_A4Cut_Sheet
            End Get
            Set(value As Boolean)
                Prop_Print_A4Cut_Sheet = value
            End Set
        End Property
        Public Property Print_Vat_Details As Boolean
            Get
                Return Prop_Print_Vat_Details
            End Get
            Set(value As Boolean)
                Prop_Print_Vat_Details = value
            End Set
        End Property
        ''' <summary>
        ''' Integer rather than Boolean; it is 0 on a new instance and accepts any value.
        ''' </summary>
        Public Property Print_Tax_Summary As Integer
            Get
                Return Prop_Print_Tax_Summary
            End Get
            Set(value As Integer)
                Prop_Print_Tax_Summary = value
            End Set
        End Property
        Public Property Print_FillBlack_Duplicate As Integer
            Get
                Return Prop_Print_FillBlack_Duplicate
            End Get
            Set(value As Integer)
                Prop_Print_FillBlack_Duplicate = value
            End Set
        End Property
        Public Property Print_A4_BasicAmt As Integer
            Get
                Return Prop_Print_A4_BasicAmt
            End Get
            Set(value As Integer)
                Prop_Print_A4_BasicAmt = value
            End Set
        End Property
        ''' <summary>
        ''' Print_A4_Duplicate and Print_FillBlack_Duplicate are separate Integers, and setting one
        ''' does not affect the other.
        ''' </summary>
        Public Property Print_A4_Duplicate As Integer
            Get
                Return Prop_Print_A4_Duplicate
            End Get
            Set(value As Integer)
                Prop_Print_A4_Duplicate = value
            End Set
        End Property
        Public Property Print_A4_SalesMan As Integer
            Get
                Return Prop_Print_A4_SalesMan
            End Get
            Set(value As Integer)
                Prop_Print_A4_SalesMan = value
            End Set
        End Property
        Public Property Print_A4_Loyalty As Integer
            Get
                Return Prop_Print_A4_Loyalty
            End Get
            Set(value As Integer)
                Prop_Print_A4_Loyalty = value
            End Set
        End Property
        'Barcode 
        Public Property Print_Barcode_Height As Integer
            Get
                ' Returns the stored height without bounds checks; it is 0 until set.
                Return Prop_Print_Barcode_Height
            End Get
            Set(value As Integer)
                Prop_Print_Barcode_Height = value
            End Set
        End Property
        ''' <summary>
        ''' Integer, not Boolean: it is 0 on a new instance, and any value is stored as given.
        ''' </summary>
        Public Property Print_Sort_Item_Name As Integer
            Get
                Return Prop_Print_Sort_Item_Name
            End Get
            Set(value As Integer)
                Prop_Print_Sort_Item_Name = value
            End Set
        End Property
        Public Property Print_Profit As Integer
            Get
                Return Prop_Print_Profit
            End Get
            Set(value As Integer)
                Prop_Print_Profit = value
            End Set
        End Property
        ''' <summary>
        ''' Eight header arrays, each created with upper bound 10 and so holding 11 slots, 0 to 10.
        ''' Slot meanings follow the Caption through Alignment constants. The constructor fills slot
        ''' 0, and the other slots stay Nothing until a caller sets them. As field initializers,
        ''' these run before the body of Sub New even though they appear after other members, which
        ''' is why New can write into them.
        ''' </summary>
        Private Prop_Head_Tin() As String = New String(10) {}
        Private Prop_Head_Phone() As String = New String(10) {}
        Private Prop_Head_CtrBillNo() As String = New String(10) {}
        Private Prop_Head_BillNo() As String = New String(10) {}
        Private Prop_Head_BillDate() As String = New String(10) {}
        Private Prop_Head_BillTime() As String = New String(10) {}
        Private Prop_Head_Cashier() As String = New String(10) {}
        Private Prop_Head_Counter() As String = New String(10) {}
        ''' <summary>
        ''' Default makes this the class's default property, so cfg(2) means cfg.Print_Head_Tin(2);
        ''' no other array gets that shorthand. Any index outside 0 to 10 makes the array access
        ''' throw IndexOutOfRangeException.
        ''' </summary>
        Default Public Property Print_Head_Tin(ByVal Index As Integer) As String
            Get
                ' Returns whatever the slot holds, which is Nothing for slots never set.
                Print_Head_Tin = Prop_Head_Tin(Index)
            End Get
            Set(ByVal value As String)
                ' Writes straight into this instance's array, so later reads through the same
                ' object see the new value.
                Prop_Head_Tin(Index) = value
            End Set
        End Property
        ''' <summary>
        ''' The remaining header properties repeat the Print_Head_Tin pattern without Default, so
        ''' they must be called by name with an index. For example,
        ''' cfg.Print_Head_Phone(cfg.Caption) returns "Phone" after construction.
        ''' </summary>
        Public Property Print_Head_Phone(ByVal Index As Integer) As String
            Get
                Print_Head_Phone = Prop_Head_Phone(Index)
            End Get
            Set(ByVal value As String)
                Prop_Head_Phone(Index) = value
            End Set
        End Property
        Public Property Print_Head_CtrBillNo(ByVal Index As Integer) As String
            Get
                Print_Head_CtrBillNo = Prop_Head_CtrBillNo(Index)
            End Get
            Set(ByVal value As String)
                Prop_Head_CtrBillNo(Index) = value
            End Set
        End Property
        Public Property Print_Head_BillNo(ByVal Index As Integer) As String
            Get
                Print_Head_BillNo = Prop_Head_BillNo(Index)
            End Get
            Set(ByVal value As String)
                Prop_Head_BillNo(Index) = value
            End Set
        End Property
        Public Property Print_Head_BillDate(ByVal Index As Integer) As String
            Get
                Print_Head_BillDate = Prop_Head_BillDate(Index)
            End Get
            Set(ByVal value As String)
                Prop_Head_BillDate(Index) = value
            End Set
        End Property
        Public Property Print_Head_BillTime(ByVal Index As Integer) As String
            Get
                Print_Head_BillTime = Prop_Head_BillTime(Index)
            End Get
            Set(ByVal value As String)
                Prop_Head_BillTime(Index) = value
            End Set
        End Property
        Public Property Print_Head_Cashier(ByVal Index As Integer) As String
            Get
                Print_Head_Cashier = Prop_Head_Cashier(Index)
            End Get
            Set(ByVal value As String)
                Prop_Head_Cashier(Index) = value
            End Set
        End Property
        Public Property Print_Head_Counter(ByVal Index As Integer) As String
            Get
                Print_Head_Counter = Prop_Head_Counter(Index)
            End Get
            Set(ByVal value As String)
                Prop_Head_Counter(Index) = value
            End Set
        End Property
        ''' <summary>
        ''' Six item and total arrays, each with 11 slots like the header arrays and addressed by
        ''' the same slot constants.
        ''' </summary>
        Private Prop_Item_Desc() As String = New String(10) {}
        Private Prop_Item_Rate() As String = New String(10) {}
        Private Prop_Item_MRP() As String = New String(10) {}
        Private Prop_Item_Qty() As String = New String(10) {}
        Private Prop_Item_Amt() As String = New String(10) {}
        Private Prop_Bill_Net_Amt() As String = New String(10) {}
        ''' <summary>
        ''' Index takes the slot numbers given by Caption through Alignment. With 11 entries, the
        ''' array accepts only indexes 0 to 10.
        ''' </summary>
        Public Property Print_Item_Desc(ByVal Index As Integer) As String
            Get
                Print_Item_Desc = Prop_Item_Desc(Index)
            End Get
            Set(ByVal value As String)
                Prop_Item_Desc(Index) = value
            End Set
        End Property
        Public Property Print_Item_Rate(ByVal Index As Integer) As String
            Get
                Print_Item_Rate = Prop_Item_Rate(Index)
            End Get
            Set(ByVal value As String)
                Prop_Item_Rate(Index) = value
            End Set
        End Property
        Public Property Print_Item_MRP(ByVal Index As Integer) As String
            Get
                Print_Item_MRP = Prop_Item_MRP(Index)
            End Get
            Set(ByVal value As String)
                Prop_Item_MRP(Index) = value
            End Set
        End Property
        Public Property Print_Item_Qty(ByVal Index As Integer) As String
            Get
                Print_Item_Qty = Prop_Item_Qty(Index)
            End Get
            Set(ByVal value As String)
                Prop_Item_Qty(Index) = value
            End Set
        End Property
        Public Property Print_Item_Amt(ByVal Index As Integer) As String
            Get
                Print_Item_Amt = Prop_Item_Amt(Index)
            End Get
            Set(ByVal value As String)
                Prop_Item_Amt(Index) = value
            End Set
        End Property
        ''' <summary>
        ''' Print_Bill_Net_Amt follows the same pattern as the item properties and is declared with
        ''' the item arrays; after construction its Caption slot reads "BillNetAmt".
        ''' </summary>
        Public Property Print_Bill_Net_Amt(ByVal Index As Integer) As String
            Get
                Print_Bill_Net_Amt = Prop_Bill_Net_Amt(Index)
            End Get
            Set(ByVal value As String)
                Prop_Bill_Net_Amt(Index) = value
            End Set
        End Property
        ''' <summary>
        ''' Getter and setter use Prop_Pricelable_Mrp_As_Selling, which defaults to 0.
        ''' </summary>
        Public Property Print_Pricelable_Mrp_As_Selling As Integer
            Get
                Return Prop_Pricelable_Mrp_As_Selling
            End Get
            Set(value As Integer)
                Prop_Pricelable_Mrp_As_Selling = value
            End Set
        End Property
        Public Property Print_Pricelable_Selling As Integer
            Get
                Return Prop_PriceLable_Selling
            End Get
            Set(value As Integer)
                Prop_PriceLable_Selling = value
            End Set
        End Property
        ''' <summary>
        ''' Returns Prop_PriceLable_Print_ItemCode, whose name differs from this property's name.
        ''' </summary>
        Public Property Print_PriceLable_Itemcode As Integer
            Get
                Return Prop_PriceLable_Print_ItemCode
            End Get
            Set(value As Integer)
                Prop_PriceLable_Print_ItemCode = value
            End Set
        End Property
        Public Property Print_PriceLable_CrossMrp As Integer
            Get
                Return Prop_PriceLable_CrossMrp
            End Get
            Set(value As Integer)
                Prop_PriceLable_CrossMrp = value
            End Set
        End Property
        Public Property Print_Mrp As Integer
            Get
                Return Prop_Print_Mrp
            End Get
            Set(value As Integer)
                Prop_Print_Mrp = value
            End Set
        End Property
        Public Property Print_Gst_Split As Integer
            Get
                Return Prop_Print_Gst_Split
            End Get
            Set(value As Integer)
                Prop_Print_Gst_Split = value
            End Set
        End Property
        Public Property Print_Short_Name As Integer
            Get
                Return Prop_Print_ShortName
            End Get
            Set(value As Integer)
                Prop_Print_ShortName = value
            End Set
        End Property
        ''' <summary>
        ''' Seeds only slot 0 (Caption) of each of the fourteen arrays with a fixed label. Every
        ''' other slot, and every scalar field without an initializer, keeps its default of Nothing,
        ''' 0 or False, so callers must fill the layout slots and settings afterwards.
        ''' </summary>
        Public Sub New()
            ' Caption here reads the instance property, which returns 0, so this writes
            ' Prop_Head_Tin(0). If the Caption constant changed, these labels would move with it.
            Prop_Head_Tin(Caption) = "Tin"
            Prop_Head_Phone(Caption) = "Phone"
            Prop_Head_BillNo(Caption) = "BillNo"
            Prop_Head_CtrBillNo(Caption) = "CtrBillNo"
            Prop_Head_BillDate(Caption) = "BillDate"
            Prop_Head_BillTime(Caption) = "BillTime"
            Prop_Head_Cashier(Caption) = "Cashier"
            Prop_Head_Counter(Caption) = "Counter"
            ' The item arrays get their labels after the header arrays. The order does not matter,
            ' because each assignment touches a separate array.
            Prop_Item_Desc(Caption) = "ItemDesc"
            Prop_Item_Rate(Caption) = "ItemRate"
            Prop_Item_MRP(Caption) = "ItemMRP"
            Prop_Item_Qty(Caption) = "ItemQty"
            Prop_Item_Amt(Caption) = "ItemAmt"
            ' BillNetAmt is the last label set; once New returns, slot 0 of every array is
            ' non-empty.
            Prop_Bill_Net_Amt(Caption) = "BillNetAmt"
        End Sub
    End Class
End Module
