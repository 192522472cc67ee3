''' <summary>
''' Holds a sticker label layout as two families of string arrays: design arrays, one per label
''' field, each with thirteen slots addressed by the read-only index properties Caption through
''' Image, and per-sticker value arrays, one per field, addressed by sticker position. The
''' constructor fills only the Caption slot of each design array with a field name, so layout slots
''' such as Top, Width or FontName read Nothing until a caller assigns them. The value arrays are
''' not allocated by the constructor. They are created only when BarDesign_Sticker_Per_Row is
''' assigned, which calls Resize and gives each of them indices 0 through the new count. Callers
''' must therefore set the per-row count before touching any _Value property, and setting it again
''' wipes every stored value. Scalar settings such as the QR flag, sticker width, leading-zero count
''' and name length sit beside the arrays as plain fields with defaults.
''' </summary>
Public Class Cls_BarCodeDesign
    ''' <summary>
    ''' Index 0 in every design array. The constructor writes each field's name into this slot, so
    ''' BarDesign_BarCode(Caption) returns "Barcode" on a fresh instance. These index properties are
    ''' instance members rather than Shared, so callers need an object to read them.
    ''' </summary>
    Public ReadOnly Property Caption As Integer
        Get
            Return 0
        End Get
    End Property
    ''' <summary>
    ''' Slot 1 of each design array; for example BarDesign_MRP(Print) addresses Prop_MRP(1). Nothing
    ''' in this class writes it, so it reads Nothing until a caller assigns it.
    ''' </summary>
    Public ReadOnly Property Print As Integer
        Get
            Return 1
        End Get
    End Property
    ''' <summary>
    ''' Top, Left, Width and Height occupy slots 2 to 5. Because the arrays hold String, coordinates
    ''' and sizes are kept as text, and any arithmetic on them needs a conversion by whoever reads
    ''' them.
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
    ''' FontName, FontSize and FontBold occupy slots 6, 7 and 8, so a field's font settings sit in
    ''' the same array as its position. For example, BarDesign_ProductName(FontSize) reads
    ''' Prop_ProductName(7).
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
    ''' Slot 9. Like every other slot it is plain text, and this class gives its content no meaning
    ''' of its own.
    ''' </summary>
    Public ReadOnly Property Alignment As Integer
        Get
            Return 9
        End Get
    End Property
    ''' <summary>
    ''' Slot 10, reached through any design accessor; for example BarDesign_Brand(RotateText) reads
    ''' Prop_Brand(10).
    ''' </summary>
    Public ReadOnly Property RotateText As Integer
        Get
            Return 10
        End Get
    End Property
    ''' <summary>
    ''' Slot 11, the highest named index. It differs from the Image design array behind the default
    ''' property: obj(Image) reads Prop_Image(11), while obj(Caption) reads Prop_Image(0).
    ''' </summary>
    Public ReadOnly Property Image As Integer
        Get
            Return 11
        End Get
    End Property
    ''' <summary>
    ''' Upper bound for every design array declared as (_Var). Each such array therefore has 13
    ''' slots, 0 to 12, one more than Image = 11, so slot 12 can be read and written but no named
    ''' index points at it.
    ''' </summary>
    Private Const _Var As Integer = 12
    ''' <summary>
    ''' Reallocates every per-sticker _Value array with upper bound value, so value = 3 gives
    ''' indices 0 to 3 (four slots). ReDim without Preserve discards earlier contents, so all stored
    ''' values become Nothing even when the count is unchanged. Design arrays and scalar settings
    ''' are not touched. A value of -1 produces zero-length arrays.
    ''' </summary>
    Public Sub Resize(value As Integer)
        ReDim Prop_BarCode_Value(value)
        ReDim Prop_BarCode_Value(value)
        ReDim Prop_ProductCode_Value(value)
        ReDim Prop_ProductName_Value(value)
        ReDim Prop_LngProductName_Value(value)
        ReDim Prop_ItemWeightCaption_Value(value)
        ReDim Prop_ItemWeight_Value(value)
        ReDim Prop_TranWeight_Value(value)
        ReDim Prop_MRPCaption_Value(value)
        ReDim Prop_MRP_Value(value)
        ReDim Prop_EanCode_Value(value)
        ReDim Prop_NetCost_Value(value)
        ReDim Prop_WholeSale1_Value(value)
        ReDim Prop_WholeSale2_Value(value)
        ReDim Prop_WholeSale3_Value(value)
        ReDim Prop_DistId_Value(value)
        ReDim Prop_InvNo_Value(value)
        ReDim Prop_HumanReadable_Value(value)
        ReDim Prop_CustomerOffer_Value(value)
        ReDim Prop_SellingPriceCaption_Value(value)
        ReDim Prop_SellingPrice_Value(value)
        ReDim Prop_SellingPriceTagCaption_Value(value)
        ReDim Prop_SellingPriceTag_Value(value)
        ReDim Prop_PackedDateCaption_Value(value)
        ReDim Prop_PackedDate_Value(value)
        ReDim Prop_ExpiryDateCaption_Value(value)
        ReDim Prop_ExpiryDate_Value(value)
        ReDim Prop_BatchNumber_Value(value)
        ReDim Prop_MFR_Value(value)
        ReDim Prop_Brand_Value(value)
        ReDim Prop_MajorCategory_Value(value)
        ReDim Prop_MinorCategory_Value(value)
        ReDim Prop_InterCategory_Value(value)
        ReDim Prop_Var_Brand_Value(value)
        ReDim Prop_Var_Style_Value(value)
        ReDim Prop_Var_Design_Value(value)
        ReDim Prop_Var_Colour_Value(value)
        ReDim Prop_Var_Size_Value(value)
        ReDim Prop_Var_Gender_Value(value)
        ReDim Prop_Var_Material_Value(value)
        ReDim Prop_Print_Date_Value(value)
        ReDim Prop_RefSno_Value(value)
        ReDim Prop_Caption_1_Value(value)
        ReDim Prop_Caption_2_Value(value)
        ReDim Prop_Caption_3_Value(value)
        ReDim Prop_Caption_4_Value(value)
        ReDim Prop_Caption_5_Value(value)
        ReDim Prop_Caption_6_Value(value)
        ReDim Prop_Caption_7_Value(value)
        ReDim Prop_Caption_8_Value(value)
        ReDim Prop_Caption_9_Value(value)
        ReDim Prop_Caption_10_Value(value)
        ' The per-sticker array uses the spelling Per_Gram, while its design counterpart is
        ' Prop_PerGram, so a rename has to follow both spellings.
        ReDim Prop_Per_Gram_Value(value)
        ReDim Prop_Saved_Value(value)
    End Sub
    ''' <summary>
    ''' Field initializers run before this body, so each 13-slot design array already exists when
    ''' its Caption slot is written. The _Value arrays stay Nothing here.
    ''' </summary>
    Public Sub New()
        ' The Image design array is the one behind both the default property and
        ' BarDesign_Sticker, so obj(Caption) and BarDesign_Sticker(Caption) both return "Image".
        Prop_Image(Caption) = "Image"
        ' CompanyName exists only as a design array. Resize touches only _Value arrays, so company
        ' settings survive any change of sticker count.
        Prop_CompanyName(Caption) = "CompanyName"
        Prop_BarCode(Caption) = "Barcode"
        Prop_ProductCode(Caption) = "ProductCode"
        Prop_ProductName(Caption) = "ProductName"
        Prop_LngProductName(Caption) = "LngProductName"
        Prop_ItemWeightCaption(Caption) = "ItemWeightCaption"
        Prop_ItemWeight(Caption) = "ItemWeight"
        Prop_TranWeight(Caption) = "TranWeight"
        Prop_MRPCaption(Caption) = "MRPCaption"
        Prop_MRP(Caption) = "MRP"
        Prop_EanCode(Caption) = "EanCode"
        Prop_NetCost(Caption) = "NetCost"
        Prop_WholeSale1(Caption) = "WholeSale1"
        Prop_WholeSale2(Caption) = "WholeSale2"
        Prop_WholeSale3(Caption) = "WholeSale3"
        Prop_DistId(Caption) = "DistId"
        ' The caption text is "InvoiceNo" rather than "InvNo", so any code that matches fields by
        ' caption must use this spelling.
        Prop_InvNo(Caption) = "InvoiceNo"
        Prop_HumanReadable(Caption) = "HumanReadable"
        Prop_CustomerOffer(Caption) = "CustomerOffer"
        Prop_SellingPriceCaption(Caption) = "SellingPriceCaption"
        Prop_SellingPrice(Caption) = "SellingPrice"
        ' The words are in a different order from the property name
        ' BarDesign_SellingPriceTagCaption: the caption reads "SellingPriceCaptionTag".
        Prop_SellingPriceTagCaption(Caption) = "SellingPriceCaptionTag"
        Prop_SellingPriceTag(Caption) = "SellingPriceTag"
        Prop_PackedDateCaption(Caption) = "PackedDateCaption"
        Prop_PackedDate(Caption) = "PackedDate"
        Prop_ExpiryDateCaption(Caption) = "ExpiryDateCaption"
        Prop_ExpiryDate(Caption) = "ExpiryDate"
        Prop_BatchNumber(Caption) = "BatchNumber"
        Prop_MFR(Caption) = "MFR"
        Prop_Brand(Caption) = "Brand"
        Prop_MajorCategory(Caption) = "MajorCategory"
        Prop_MinorCategory(Caption) = "MinorCategory"
        Prop_InterCategory(Caption) = "InterCategory"
        Prop_Var_Brand(Caption) = "VarBrand"
        Prop_Var_Style(Caption) = "VarStyle"
        Prop_Var_Design(Caption) = "VarDesign"
        Prop_Var_Colour(Caption) = "VarColour"
        Prop_Var_Size(Caption) = "VarSize"
        Prop_Var_Gender(Caption) = "VarGender"
        Prop_Var_Material(Caption) = "VarMaterial"
        Prop_Print_Date(Caption) = "PrintDate"
        ' The RefSno field carries the caption "TranSno", not its own name.
        Prop_RefSno(Caption) = "TranSno"
        Prop_Caption_1(Caption) = "Caption1"
        Prop_Caption_2(Caption) = "Caption2"
        Prop_Caption_3(Caption) = "Caption3"
        Prop_Caption_4(Caption) = "Caption4"
        Prop_Caption_5(Caption) = "Caption5"
        Prop_Caption_6(Caption) = "Caption6"
        Prop_Caption_7(Caption) = "Caption7"
        Prop_Caption_8(Caption) = "Caption8"
        Prop_Caption_9(Caption) = "Caption9"
        Prop_Caption_10(Caption) = "Caption10"
        ' Caption is "PerGram", matching the design array Prop_PerGram and not the per-sticker
        ' array spelled Per_Gram.
        Prop_PerGram(Caption) = "PerGram"
        ' With this line, each design array declared in the class has received its caption; every
        ' other slot in them is still Nothing.
        Prop_Saved(Caption) = "Saved"
    End Sub
    ''' <summary>
    ''' Values [BarDesign_QR_BarCode_Type]
    ''' True → QR BarCode False → CODE93/CODE128
    ''' </summary>
    Private Prop_QR_BarCode_Type As Boolean = False
    ''' <summary>
    ''' Plain flag with default False. Changing it does not resize or clear any array.
    ''' </summary>
    Public Property BarDesign_QR_BarCode_Type As Boolean
        Get
            Return Prop_QR_BarCode_Type
        End Get
        Set(value As Boolean)
            Prop_QR_BarCode_Type = value
        End Set
    End Property
    ''' <summary>
    ''' Values [BarDesign_Sticker_Per_Row]
    ''' </summary>
    Private Prop_Sticker_Per_Row As Integer = 3
    ''' <summary>
    ''' The default of 3 is set by the initializer without calling Resize. A fresh instance
    ''' therefore reports 3 but has no value arrays until this property is assigned.
    ''' </summary>
    Public Property BarDesign_Sticker_Per_Row As Integer
        Get
            Return Prop_Sticker_Per_Row
        End Get
        Set(value As Integer)
            ' The field is assigned before Resize runs. If Resize throws, for example on a count
            ' below -1, the property already reports the new count.
            Prop_Sticker_Per_Row = value
            ' Runs on every assignment, even one that repeats the current count, and clears all
            ' per-sticker values. Example: after setting 4, each _Value array accepts indices 0 to
            ' 4.
            Resize(value)
        End Set
    End Property
    ''' <summary>
    ''' Values [BarDesign_Sticker_Width]
    ''' </summary>
    Private Prop_Sticker_Width As Integer = 133
    ''' <summary>
    ''' Default 133; this is only stored and has no effect on any array.
    ''' </summary>
    Public Property BarDesign_Sticker_Width As Integer
        Get
            Return Prop_Sticker_Width
        End Get
        Set(value As Integer)
            Prop_Sticker_Width = value
        End Set
    End Property
    ''' <summary>
    ''' Values [BarDesign_Leading_Zero_Count]
    ''' Display @ front of barcode value
    ''' </summary>
    Private Prop_Leading_Zero_Count As Integer = 0
    ''' <summary>
    ''' Default 0. The count is only kept here; no code in this class pads a barcode value with it.
    ''' </summary>
    Public Property BarDesign_Leading_Zero_Count As Integer
        Get
            Return Prop_Leading_Zero_Count
        End Get
        Set(value As Integer)
            Prop_Leading_Zero_Count = value
        End Set
    End Property
    ''' <summary>
    ''' Values [BarDesign_Print_Short_Name]
    ''' </summary>
    Private Prop_Print_Short_Name As Boolean = True
    ''' <summary>
    ''' Default True; stored only, it does not change the contents of the name arrays.
    ''' </summary>
    Public Property BarDesign_Print_Short_Name As Boolean
        Get
            Return Prop_Print_Short_Name
        End Get
        Set(value As Boolean)
            Prop_Print_Short_Name = value
        End Set
    End Property
    ''' <summary>
    ''' Values [BarDesign_Print_Name_Length]
    ''' </summary>
    Private Prop_Print_Name_Length As Integer = 20
    ''' <summary>
    ''' Default 20. No value is truncated to this length inside this class.
    ''' </summary>
    Public Property BarDesign_Print_Name_Length As Integer
        Get
            Return Prop_Print_Name_Length
        End Get
        Set(value As Integer)
            Prop_Print_Name_Length = value
        End Set
    End Property
    ''' <summary>
    ''' Values [BarDesign_Image]
    ''' Object
    ''' </summary>
    Private Prop_Image(_Var) As String
    ''' <summary>
    ''' Default property, so obj(i) with no member name reaches it. On a new instance obj(Caption)
    ''' returns "Image", and obj(Top) returns Nothing until set.
    ''' </summary>
    Default Public Property BarDesign_Image(Index As Integer) As String
        Get
            Return Prop_Image(Index)
        End Get
        Set(value As String)
            Prop_Image(Index) = value
        End Set
    End Property
    ''' <summary>
    ''' The sticker's own image field as Cls_Print names it (the Image design array).
    ''' </summary>
    Public Property BarDesign_Sticker(Index As Integer) As String
        Get
            ' Reads the same Prop_Image array as the default property, so a value written through
            ' either one is seen by both.
            Return Prop_Image(Index)
        End Get
        Set(value As String)
            ' Writing here changes what obj(Index) returns, because no separate storage exists for
            ' this name.
            Prop_Image(Index) = value
        End Set
    End Property
    ''' <summary>
    ''' Values [BarDesign_CompanyName]
    ''' </summary>
    Private Prop_CompanyName(_Var) As String
    ''' <summary>
    ''' Index must be 0 to 12. Outside that range the array access throws IndexOutOfRangeException,
    ''' as it does for every design accessor.
    ''' </summary>
    Public Property BarDesign_CompanyName(Index As Integer) As String
        Get
            Return Prop_CompanyName(Index)
        End Get
        Set(value As String)
            ' Stores the text as given, including Nothing or an empty string, without checking
            ' which slot it lands in.
            Prop_CompanyName(Index) = value
        End Set
    End Property
    ''' <summary>
    ''' Values [BarDesign_BarCode]
    ''' </summary>
    Private Prop_BarCode(_Var) As String
    ''' <summary>
    ''' Holds the barcode field's layout, while the printed barcodes go into
    ''' BarDesign_BarCode_Value. The two arrays are sized separately: 13 slots here versus the
    ''' per-row count plus one there.
    ''' </summary>
    Public Property BarDesign_BarCode(Index As Integer) As String
        Get
            Return Prop_BarCode(Index)
        End Get
        Set(value As String)
            Prop_BarCode(Index) = value
        End Set
    End Property
    ''' <summary>
    ''' Values [BarDesign_ProductCode]
    ''' </summary>
    Private Prop_ProductCode(_Var) As String
    ''' <summary>
    ''' Index 12 is accepted here even though no named index property returns it.
    ''' </summary>
    Public Property BarDesign_ProductCode(Index As Integer) As String
        Get
            Return Prop_ProductCode(Index)
        End Get
        Set(value As String)
            Prop_ProductCode(Index) = value
        End Set
    End Property
    ''' <summary>
    ''' Values [BarDesign_ProductName]
    ''' </summary>
    Private Prop_ProductName(_Var) As String
    ''' <summary>
    ''' BarDesign_Print_Short_Name and BarDesign_Print_Name_Length are stored elsewhere in the
    ''' class; this array holds only the slots callers write.
    ''' </summary>
    Public Property BarDesign_ProductName(Index As Integer) As String
        Get
            Return Prop_ProductName(Index)
        End Get
        Set(value As String)
            Prop_ProductName(Index) = value
        End Set
    End Property
    ''' <summary>
    ''' Values [BarDesign_LngProductName]
    ''' </summary>
    Private Prop_LngProductName(_Var) As String
    ''' <summary>
    ''' This array is separate from ProductName, so the long and short names can carry different
    ''' font and position slots.
    ''' </summary>
    Public Property BarDesign_LngProductName(Index As Integer) As String
        Get
            Return Prop_LngProductName(Index)
        End Get
        Set(value As String)
            Prop_LngProductName(Index) = value
        End Set
    End Property
    ''' <summary>
    ''' Values [BarDesign_ItemWeightCaption]
    ''' </summary>
    Private Prop_ItemWeightCaption(_Var) As String
    ''' <summary>
    ''' The weight caption has its own array, kept apart from BarDesign_ItemWeight, so the label
    ''' text and the weight each get their own Top and Left slots.
    ''' </summary>
    Public Property BarDesign_ItemWeightCaption(Index As Integer) As String
        Get
            Return Prop_ItemWeightCaption(Index)
        End Get
        Set(value As String)
            Prop_ItemWeightCaption(Index) = value
        End Set
    End Property
    ''' <summary>
    ''' Values [BarDesign_ItemWeight]
    ''' </summary>
    Private Prop_ItemWeight(_Var) As String
    ''' <summary>
    ''' The caption slot reads "ItemWeight"; the per-sticker weights themselves live in
    ''' BarDesign_ItemWeight_Value.
    ''' </summary>
    Public Property BarDesign_ItemWeight(Index As Integer) As String
        Get
            Return Prop_ItemWeight(Index)
        End Get
        Set(value As String)
            Prop_ItemWeight(Index) = value
        End Set
    End Property
    ''' <summary>
    ''' Values [BarDesign_TranWeight]
    ''' </summary>
    Private Prop_TranWeight(_Var) As String
    ''' <summary>
    ''' An independent array with caption "TranWeight"; writing BarDesign_ItemWeight does not affect
    ''' it.
    ''' </summary>
    Public Property BarDesign_TranWeight(Index As Integer) As String
        Get
            Return Prop_TranWeight(Index)
        End Get
        Set(value As String)
            Prop_TranWeight(Index) = value
        End Set
    End Property
    ''' <summary>
    ''' Values [BarDesign_MRPCaption]
    ''' </summary>
    Private Prop_MRPCaption(_Var) As String
    ''' <summary>
    ''' Pairs with BarDesign_MRP in the same way ItemWeightCaption pairs with ItemWeight: two
    ''' arrays, each with its own layout slots.
    ''' </summary>
    Public Property BarDesign_MRPCaption(Index As Integer) As String
        Get
            Return Prop_MRPCaption(Index)
        End Get
        Set(value As String)
            Prop_MRPCaption(Index) = value
        End Set
    End Property
    ''' <summary>
    ''' Values [BarDesign_MRP]
    ''' </summary>
    Private Prop_MRP(_Var) As String
    ''' <summary>
    ''' Caption slot "MRP". The amount per sticker is stored as text in BarDesign_MRP_Value.
    ''' </summary>
    Public Property BarDesign_MRP(Index As Integer) As String
        Get
            Return Prop_MRP(Index)
        End Get
        Set(value As String)
            Prop_MRP(Index) = value
        End Set
    End Property
    ''' <summary>
    ''' Values [BarDesign_EanCode]
    ''' </summary>
    Private Prop_EanCode(_Var) As String
    ''' <summary>
    ''' Independent of the BarCode arrays; a write to one never changes the other.
    ''' </summary>
    Public Property BarDesign_EanCode(Index As Integer) As String
        Get
            Return Prop_EanCode(Index)
        End Get
        Set(value As String)
            Prop_EanCode(Index) = value
        End Set
    End Property
    ''' <summary>
    ''' Values [BarDesign_NetCost]
    ''' </summary>
    Private Prop_NetCost(_Var) As String
    ''' <summary>
    ''' Caption slot "NetCost"; every slot, including any numeric-looking size, is held as a string.
    ''' </summary>
    Public Property BarDesign_NetCost(Index As Integer) As String
        Get
            Return Prop_NetCost(Index)
        End Get
        Set(value As String)
            Prop_NetCost(Index) = value
        End Set
    End Property
    ''' <summary>
    ''' Values [BarDesign_WholeSale1]
    ''' </summary>
    Private Prop_WholeSale1(_Var) As String
    ''' <summary>
    ''' WholeSale1, WholeSale2 and WholeSale3 are three unrelated arrays with captions "WholeSale1"
    ''' to "WholeSale3"; nothing links their slots.
    ''' </summary>
    Public Property BarDesign_WholeSale1(Index As Integer) As String
        Get
            Return Prop_WholeSale1(Index)
        End Get
        Set(value As String)
            Prop_WholeSale1(Index) = value
        End Set
    End Property
    ''' <summary>
    ''' Values [BarDesign_WholeSale2]
    ''' </summary>
    Private Prop_WholeSale2(_Var) As String
    ''' <summary>
    ''' Caption "WholeSale2". The Index rules are the same as for WholeSale1: 0 to 12.
    ''' </summary>
    Public Property BarDesign_WholeSale2(Index As Integer) As String
        Get
            Return Prop_WholeSale2(Index)
        End Get
        Set(value As String)
            Prop_WholeSale2(Index) = value
        End Set
    End Property
    ''' <summary>
    ''' Values [BarDesign_WholeSale3]
    ''' </summary>
    Private Prop_WholeSale3(_Var) As String
    ''' <summary>
    ''' Caption "WholeSale3"; the per-sticker counterpart is BarDesign_WholeSale3_Value.
    ''' </summary>
    Public Property BarDesign_WholeSale3(Index As Integer) As String
        Get
            Return Prop_WholeSale3(Index)
        End Get
        Set(value As String)
            Prop_WholeSale3(Index) = value
        End Set
    End Property
    ''' <summary>
    ''' Value [BarDesign_DistId]
    ''' </summary>
    Private Prop_DistId(_Var) As String
    ''' <summary>
    ''' Caption slot "DistId".
    ''' </summary>
    Public Property BarDesign_DistId(Index As Integer) As String
        Get
            Return Prop_DistId(Index)
        End Get
        Set(value As String)
            Prop_DistId(Index) = value
        End Set
    End Property
    ''' <summary>
    ''' Values [BarDesign_invoiceno]
    ''' </summary>
    Private Prop_InvNo(_Var) As String
    ''' <summary>
    ''' The caption slot holds "InvoiceNo", so BarDesign_InvNo(Caption) does not echo the property
    ''' name.
    ''' </summary>
    Public Property BarDesign_InvNo(Index As Integer) As String
        Get
            Return Prop_InvNo(Index)
        End Get
        Set(value As String)
            Prop_InvNo(Index) = value
        End Set
    End Property
    ''' <summary>
    ''' Values [BarDesign_HumanReadable]
    ''' </summary>
    Private Prop_HumanReadable(_Var) As String
    ''' <summary>
    ''' Caption "HumanReadable"; like the other design arrays it is independent of the barcode
    ''' arrays.
    ''' </summary>
    Public Property BarDesign_HumanReadable(Index As Integer) As String
        Get
            Return Prop_HumanReadable(Index)
        End Get
        Set(value As String)
            Prop_HumanReadable(Index) = value
        End Set
    End Property
    ''' <summary>
    ''' Values [BarDesign_CustomerOffer]
    ''' </summary>
    Private Prop_CustomerOffer(_Var) As String
    ''' <summary>
    ''' Caption "CustomerOffer"; the offer text per sticker goes to BarDesign_CustomerOffer_Value.
    ''' </summary>
    Public Property BarDesign_CustomerOffer(Index As Integer) As String
        Get
            Return Prop_CustomerOffer(Index)
        End Get
        Set(value As String)
            Prop_CustomerOffer(Index) = value
        End Set
    End Property
    ''' <summary>
    ''' Values [BarDesign_SellingPriceCaption]
    ''' </summary>
    Private Prop_SellingPriceCaption(_Var) As String
    ''' <summary>
    ''' The caption field beside BarDesign_SellingPrice, each with its own slots.
    ''' </summary>
    Public Property BarDesign_SellingPriceCaption(Index As Integer) As String
        Get
            Return Prop_SellingPriceCaption(Index)
        End Get
        Set(value As String)
            Prop_SellingPriceCaption(Index) = value
        End Set
    End Property
    ''' <summary>
    ''' Values [BarDesign_SellingPrice]
    ''' </summary>
    Private Prop_SellingPrice(_Var) As String
    ''' <summary>
    ''' Caption "SellingPrice"; prices per sticker are kept as strings in
    ''' BarDesign_SellingPrice_Value.
    ''' </summary>
    Public Property BarDesign_SellingPrice(Index As Integer) As String
        Get
            Return Prop_SellingPrice(Index)
        End Get
        Set(value As String)
            Prop_SellingPrice(Index) = value
        End Set
    End Property
    ''' <summary>
    ''' Values [BarDesign_SellingPriceTagCaption]
    ''' </summary>
    Private Prop_SellingPriceTagCaption(_Var) As String
    ''' <summary>
    ''' BarDesign_SellingPriceTagCaption(Caption) returns "SellingPriceCaptionTag", with the words
    ''' in a different order from this property's name.
    ''' </summary>
    Public Property BarDesign_SellingPriceTagCaption(Index As Integer) As String
        Get
            Return Prop_SellingPriceTagCaption(Index)
        End Get
        Set(value As String)
            Prop_SellingPriceTagCaption(Index) = value
        End Set
    End Property
    ''' <summary>
    ''' Values [BarDesign_SellingPriceTag]
    ''' </summary>
    Private Prop_SellingPriceTag(_Var) As String
    ''' <summary>
    ''' Caption "SellingPriceTag", separate from the plain SellingPrice array.
    ''' </summary>
    Public Property BarDesign_SellingPriceTag(Index As Integer) As String
        Get
            Return Prop_SellingPriceTag(Index)
        End Get
        Set(value As String)
            Prop_SellingPriceTag(Index) = value
        End Set
    End Property
    ''' <summary>
    ''' Values [BarDesign_PackedDateCaption]
    ''' </summary>
    Private Prop_PackedDateCaption(_Var) As String
    ''' <summary>
    ''' Caption field for the packed date, with its own layout slots apart from
    ''' BarDesign_PackedDate.
    ''' </summary>
    Public Property BarDesign_PackedDateCaption(Index As Integer) As String
        Get
            Return Prop_PackedDateCaption(Index)
        End Get
        Set(value As String)
            Prop_PackedDateCaption(Index) = value
        End Set
    End Property
    ''' <summary>
    ''' Values [BarDesign_PackedDate]
    ''' </summary>
    Private Prop_PackedDate(_Var) As String
    ''' <summary>
    ''' Dates are stored as text in this class and are never parsed or formatted here.
    ''' </summary>
    Public Property BarDesign_PackedDate(Index As Integer) As String
        Get
            Return Prop_PackedDate(Index)
        End Get
        Set(value As String)
            Prop_PackedDate(Index) = value
        End Set
    End Property
    ''' <summary>
    ''' Values [BarDesign_ExpiryDateCaption]
    ''' </summary>
    Private Prop_ExpiryDateCaption(_Var) As String
    ''' <summary>
    ''' Caption field for the expiry date; caption slot "ExpiryDateCaption".
    ''' </summary>
    Public Property BarDesign_ExpiryDateCaption(Index As Integer) As String
        Get
            Return Prop_ExpiryDateCaption(Index)
        End Get
        Set(value As String)
            Prop_ExpiryDateCaption(Index) = value
        End Set
    End Property
    ''' <summary>
    ''' Values [BarDesign_ExpiryDate]
    ''' </summary>
    Private Prop_ExpiryDate(_Var) As String
    ''' <summary>
    ''' Like PackedDate, the expiry date is kept only as a string.
    ''' </summary>
    Public Property BarDesign_ExpiryDate(Index As Integer) As String
        Get
            Return Prop_ExpiryDate(Index)
        End Get
        Set(value As String)
            Prop_ExpiryDate(Index) = value
        End Set
    End Property
    ''' <summary>
    ''' Values [BarDesign_BatchNumber]
    ''' </summary>
    Private Prop_BatchNumber(_Var) As String
    ''' <summary>
    ''' Caption slot "BatchNumber".
    ''' </summary>
    Public Property BarDesign_BatchNumber(Index As Integer) As String
        Get
            Return Prop_BatchNumber(Index)
        End Get
        Set(value As String)
            Prop_BatchNumber(Index) = value
        End Set
    End Property
    ''' <summary>
    ''' Values [BarDesign_MFR]
    ''' </summary>
    Private Prop_MFR(_Var) As String
    ''' <summary>
    ''' Caption slot "MFR".
    ''' </summary>
    Public Property BarDesign_MFR(Index As Integer) As String
        Get
            Return Prop_MFR(Index)
        End Get
        Set(value As String)
            Prop_MFR(Index) = value
        End Set
    End Property
    ''' <summary>
    ''' Values [BarDesign_Brand]
    ''' </summary>
    Private Prop_Brand(_Var) As String
    ''' <summary>
    ''' A different array from BarDesign_Var_Brand, so two brand entries can carry separate layouts.
    ''' </summary>
    Public Property BarDesign_Brand(Index As Integer) As String
        Get
            Return Prop_Brand(Index)
        End Get
        Set(value As String)
            Prop_Brand(Index) = value
        End Set
    End Property
    ''' <summary>
    ''' Values [BarDesign_MajorCategory]
    ''' </summary>
    Private Prop_MajorCategory(_Var) As String
    ''' <summary>
    ''' MajorCategory, MinorCategory and InterCategory are three independent arrays with their own
    ''' captions.
    ''' </summary>
    Public Property BarDesign_MajorCategory(Index As Integer) As String
        Get
            Return Prop_MajorCategory(Index)
        End Get
        Set(value As String)
            Prop_MajorCategory(Index) = value
        End Set
    End Property
    ''' <summary>
    ''' Values [BarDesign_MinorCategory]
    ''' </summary>
    Private Prop_MinorCategory(_Var) As String
    ''' <summary>
    ''' Caption slot "MinorCategory".
    ''' </summary>
    Public Property BarDesign_MinorCategory(Index As Integer) As String
        Get
            Return Prop_MinorCategory(Index)
        End Get
        Set(value As String)
            Prop_MinorCategory(Index) = value
        End Set
    End Property
    ''' <summary>
    ''' Values [BarDesign_InterCategory]
    ''' </summary>
    Private Prop_InterCategory(_Var) As String
    ''' <summary>
    ''' Caption slot "InterCategory".
    ''' </summary>
    Public Property BarDesign_InterCategory(Index As Integer) As String
        Get
            Return Prop_InterCategory(Index)
        End Get
        Set(value As String)
            Prop_InterCategory(Index) = value
        End Set
    End Property
    ''' <summary>
    ''' Values [BarDesign_Var_Brand]
    ''' </summary>
    Private Prop_Var_Brand(_Var) As String
    ''' <summary>
    ''' Caption "VarBrand" without the underscore; it shares nothing with BarDesign_Brand.
    ''' </summary>
    Public Property BarDesign_Var_Brand(Index As Integer) As String
        Get
            Return Prop_Var_Brand(Index)
        End Get
        Set(value As String)
            Prop_Var_Brand(Index) = value
        End Set
    End Property
    ''' <summary>
    ''' Values [BarDesign_Var_Style]
    ''' </summary>
    Private Prop_Var_Style(_Var) As String
    ''' <summary>
    ''' Var_ fields drop the underscore in their captions: this one reads "VarStyle".
    ''' </summary>
    Public Property BarDesign_Var_Style(Index As Integer) As String
        Get
            Return Prop_Var_Style(Index)
        End Get
        Set(value As String)
            Prop_Var_Style(Index) = value
        End Set
    End Property
    ''' <summary>
    ''' Values [BarDesign_Var_Design]
    ''' </summary>
    Private Prop_Var_Design(_Var) As String
    ''' <summary>
    ''' Caption "VarDesign".
    ''' </summary>
    Public Property BarDesign_Var_Design(Index As Integer) As String
        Get
            Return Prop_Var_Design(Index)
        End Get
        Set(value As String)
            Prop_Var_Design(Index) = value
        End Set
    End Property
    ''' <summary>
    ''' Values [BarDesign_Var_Colour]
    ''' </summary>
    Private Prop_Var_Colour(_Var) As String
    ''' <summary>
    ''' Caption "VarColour".
    ''' </summary>
    Public Property BarDesign_Var_Colour(Index As Integer) As String
        Get
            Return Prop_Var_Colour(Index)
        End Get
        Set(value As String)
            Prop_Var_Colour(Index) = value
        End Set
    End Property
    ''' <summary>
    ''' Values [BarDesign_Var_Size]
    ''' </summary>
    Private Prop_Var_Size(_Var) As String
    ''' <summary>
    ''' Caption "VarSize".
    ''' </summary>
    Public Property BarDesign_Var_Size(Index As Integer) As String
        Get
            Return Prop_Var_Size(Index)
        End Get
        Set(value As String)
            Prop_Var_Size(Index) = value
        End Set
    End Property
    ''' <summary>
    ''' Values [BarDesign_Var_Gender]
    ''' </summary>
    Private Prop_Var_Gender(_Var) As String
    ''' <summary>
    ''' Caption "VarGender".
    ''' </summary>
    Public Property BarDesign_Var_Gender(Index As Integer) As String
        Get
            Return Prop_Var_Gender(Index)
        End Get
        Set(value As String)
            Prop_Var_Gender(Index) = value
        End Set
    End Property
    ''' <summary>
    ''' Values [BarDesign_Var_Material]
    ''' </summary>
    Private Prop_Var_Material(_Var) As String
    ''' <summary>
    ''' Caption "VarMaterial"; it is the last of the seven Var_ design arrays.
    ''' </summary>
    Public Property BarDesign_Var_Material(Index As Integer) As String
        Get
            Return Prop_Var_Material(Index)
        End Get
        Set(value As String)
            Prop_Var_Material(Index) = value
        End Set
    End Property
    ''' <summary>
    ''' Values [BarDesign_Print_Date]
    ''' </summary>
    Private Prop_Print_Date(_Var) As String
    ''' <summary>
    ''' Caption "PrintDate". Nothing in this class fills the date in; callers write it as text.
    ''' </summary>
    Public Property BarDesign_Print_Date(Index As Integer) As String
        Get
            Return Prop_Print_Date(Index)
        End Get
        Set(value As String)
            Prop_Print_Date(Index) = value
        End Set
    End Property
    ''' <summary>
    ''' Values [BarDesign_RefSno]
    ''' </summary>
    Private Prop_RefSno(_Var) As String
    ''' <summary>
    ''' BarDesign_RefSno(Caption) returns "TranSno", not "RefSno".
    ''' </summary>
    Public Property BarDesign_RefSno(Index As Integer) As String
        Get
            Return Prop_RefSno(Index)
        End Get
        Set(value As String)
            Prop_RefSno(Index) = value
        End Set
    End Property
    ''' <summary>
    ''' Values [BarDesign_Caption_1]
    ''' </summary>
    Private Prop_Caption_1(_Var) As String
    ''' <summary>
    ''' Ten numbered caption arrays follow. Their captions drop the underscore, so this one reads
    ''' "Caption1".
    ''' </summary>
    Public Property BarDesign_Caption_1(Index As Integer) As String
        Get
            Return Prop_Caption_1(Index)
        End Get
        Set(value As String)
            Prop_Caption_1(Index) = value
        End Set
    End Property
    ''' <summary>
    ''' Values [BarDesign_Caption_2]
    ''' </summary>
    Private Prop_Caption_2(_Var) As String
    ''' <summary>
    ''' Caption "Caption2".
    ''' </summary>
    Public Property BarDesign_Caption_2(Index As Integer) As String
        Get
            Return Prop_Caption_2(Index)
        End Get
        Set(value As String)
            Prop_Caption_2(Index) = value
        End Set
    End Property
    ''' <summary>
    ''' Values [BarDesign_Caption_3]
    ''' </summary>
    Private Prop_Caption_3(_Var) As String
    ''' <summary>
    ''' Caption "Caption3".
    ''' </summary>
    Public Property BarDesign_Caption_3(Index As Integer) As String
        Get
            Return Prop_Caption_3(Index)
        End Get
        Set(value As String)
            Prop_Caption_3(Index) = value
        End Set
    End Property
    ''' <summary>
    ''' Values [BarDesign_Caption_4]
    ''' </summary>
    Private Prop_Caption_4(_Var) As String
    ''' <summary>
    ''' Caption "Caption4".
    ''' </summary>
    Public Property BarDesign_Caption_4(Index As Integer) As String
        Get
            Return Prop_Caption_4(Index)
        End Get
        Set(value As String)
            Prop_Caption_4(Index) = value
        End Set
    End Property
    ''' <summary>
    ''' Values [BarDesign_Caption_5]
    ''' </summary>
    Private Prop_Caption_5(_Var) As String
    ''' <summary>
    ''' Caption "Caption5".
    ''' </summary>
    Public Property BarDesign_Caption_5(Index As Integer) As String
        Get
            Return Prop_Caption_5(Index)
        End Get
        Set(value As String)
            Prop_Caption_5(Index) = value
        End Set
    End Property
    ''' <summary>
    ''' Values [BarDesign_Caption_6]
    ''' </summary>
    Private Prop_Caption_6(_Var) As String
    ''' <summary>
    ''' Caption "Caption6".
    ''' </summary>
    Public Property BarDesign_Caption_6(Index As Integer) As String
        Get
            Return Prop_Caption_6(Index)
        End Get
        Set(value As String)
            Prop_Caption_6(Index) = value
        End Set
    End Property
    ''' <summary>
    ''' Values [BarDesign_Caption_7]
    ''' </summary>
    Private Prop_Caption_7(_Var) As String
    ''' <summary>
    ''' Caption "Caption7".
    ''' </summary>
    Public Property BarDesign_Caption_7(Index As Integer) As String
        Get
            Return Prop_Caption_7(Index)
        End Get
        Set(value As String)
            Prop_Caption_7(Index) = value
        End Set
    End Property
    ''' <summary>
    ''' Values [BarDesign_Caption_8]
    ''' </summary>
    Private Prop_Caption_8(_Var) As String
    ''' <summary>
    ''' Caption "Caption8".
    ''' </summary>
    Public Property BarDesign_Caption_8(Index As Integer) As String
        Get
            Return Prop_Caption_8(Index)
        End Get
        Set(value As String)
            Prop_Caption_8(Index) = value
        End Set
    End Property
    ''' <summary>
    ''' Values [BarDesign_Caption_9]
    ''' </summary>
    Private Prop_Caption_9(_Var) As String
    ''' <summary>
    ''' Caption "Caption9".
    ''' </summary>
    Public Property BarDesign_Caption_9(Index As Integer) As String
        Get
            Return Prop_Caption_9(Index)
        End Get
        Set(value As String)
            Prop_Caption_9(Index) = value
        End Set
    End Property
    ''' <summary>
    ''' Values [BarDesign_Caption_10]
    ''' </summary>
    Private Prop_Caption_10(_Var) As String
    ''' <summary>
    ''' Caption "Caption10", the last numbered caption array.
    ''' </summary>
    Public Property BarDesign_Caption_10(Index As Integer) As String
        Get
            Return Prop_Caption_10(Index)
        End Get
        Set(value As String)
            Prop_Caption_10(Index) = value
        End Set
    End Property
    ''' <summary>
    ''' Values [BarDesign_per_gram]
    ''' </summary>
    Private Prop_PerGram(_Var) As String
    ''' <summary>
    ''' The property is spelled per_gram and reads Prop_PerGram, whose caption is "PerGram"; its
    ''' per-sticker partner is BarDesign_Per_Gram_Value.
    ''' </summary>
    Public Property BarDesign_per_gram(Index As Integer) As String
        Get
            Return Prop_PerGram(Index)
        End Get
        Set(value As String)
            Prop_PerGram(Index) = value
        End Set
    End Property
    ''' <summary>
    ''' Values [BarDesign_Saved]
    ''' </summary>
    Private Prop_Saved(_Var) As String
    ''' <summary>
    ''' Caption "Saved"; it is the last design array.
    ''' </summary>
    Public Property BarDesign_Saved(Index As Integer) As String
        Get
            Return Prop_Saved(Index)
        End Get
        Set(value As String)
            Prop_Saved(Index) = value
        End Set
    End Property
    ''' <summary>
    ''' Values [BarDesign_BarCode_Value]
    ''' </summary>
    Private Prop_BarCode_Value() As String
    ''' <summary>
    ''' Index is a sticker position from 0 to BarDesign_Sticker_Per_Row. Before that count is first
    ''' assigned the array is Nothing, so any access throws NullReferenceException.
    ''' </summary>
    Public Property BarDesign_BarCode_Value(Index As Integer) As String
        Get
            Return Prop_BarCode_Value(Index)
        End Get
        Set(value As String)
            ' The value stays only until the per-row count is next assigned, because Resize then
            ' replaces the array.
            Prop_BarCode_Value(Index) = value
        End Set
    End Property
    ''' <summary>
    ''' Values [BarDesign_ProductCode_Value]
    ''' </summary>
    Private Prop_ProductCode_Value() As String
    ''' <summary>
    ''' With BarDesign_Sticker_Per_Row = 3, indices 0 to 3 are valid here and index 4 throws
    ''' IndexOutOfRangeException.
    ''' </summary>
    Public Property BarDesign_ProductCode_Value(Index As Integer) As String
        Get
            Return Prop_ProductCode_Value(Index)
        End Get
        Set(value As String)
            Prop_ProductCode_Value(Index) = value
        End Set
    End Property
    ''' <summary>
    ''' Values [BarDesign_ProductName_Value]
    ''' </summary>
    Private Prop_ProductName_Value() As String
    ''' <summary>
    ''' Holds names as given; BarDesign_Print_Name_Length is not applied when storing or returning
    ''' them.
    ''' </summary>
    Public Property BarDesign_ProductName_Value(Index As Integer) As String
        Get
            Return Prop_ProductName_Value(Index)
        End Get
        Set(value As String)
            Prop_ProductName_Value(Index) = value
        End Set
    End Property
    ''' <summary>
    ''' Values [BarDesign_LngProductName_Value]
    ''' </summary>
    Private Prop_LngProductName_Value() As String
    ''' <summary>
    ''' Has its own array, so filling ProductName_Value leaves this one Nothing.
    ''' </summary>
    Public Property BarDesign_LngProductName_Value(Index As Integer) As String
        Get
            Return Prop_LngProductName_Value(Index)
        End Get
        Set(value As String)
            Prop_LngProductName_Value(Index) = value
        End Set
    End Property
    ''' <summary>
    ''' Values [BarDesign_ItemWeightCaption_Value]
    ''' </summary>
    Private Prop_ItemWeightCaption_Value() As String
    ''' <summary>
    ''' The caption text per sticker is stored apart from the weight itself.
    ''' </summary>
    Public Property BarDesign_ItemWeightCaption_Value(Index As Integer) As String
        Get
            Return Prop_ItemWeightCaption_Value(Index)
        End Get
        Set(value As String)
            Prop_ItemWeightCaption_Value(Index) = value
        End Set
    End Property
    ''' <summary>
    ''' Values [BarDesign_ItemWeight_Value]
    ''' </summary>
    Private Prop_ItemWeight_Value() As String
    ''' <summary>
    ''' Weights are strings; any numeric use needs a conversion by the reader.
    ''' </summary>
    Public Property BarDesign_ItemWeight_Value(Index As Integer) As String
        Get
            Return Prop_ItemWeight_Value(Index)
        End Get
        Set(value As String)
            Prop_ItemWeight_Value(Index) = value
        End Set
    End Property
    ''' <summary>
    ''' Values [BarDesign_TranWeight_Value]
    ''' </summary>
    Private Prop_TranWeight_Value() As String
    ''' <summary>
    ''' Sized together with every other _Value array by Resize, so all share the same upper bound.
    ''' </summary>
    Public Property BarDesign_TranWeight_Value(Index As Integer) As String
        Get
            Return Prop_TranWeight_Value(Index)
        End Get
        Set(value As String)
            Prop_TranWeight_Value(Index) = value
        End Set
    End Property
    ''' <summary>
    ''' Values [BarDesign_MRPCaption_Value]
    ''' </summary>
    Private Prop_MRPCaption_Value() As String
    ''' <summary>
    ''' Per-sticker caption text for the MRP field.
    ''' </summary>
    Public Property BarDesign_MRPCaption_Value(Index As Integer) As String
        Get
            Return Prop_MRPCaption_Value(Index)
        End Get
        Set(value As String)
            Prop_MRPCaption_Value(Index) = value
        End Set
    End Property
    ''' <summary>
    ''' Values [BarDesign_MRP_Value]
    ''' </summary>
    Private Prop_MRP_Value() As String
    ''' <summary>
    ''' Prices stay as strings; no rounding or formatting happens here.
    ''' </summary>
    Public Property BarDesign_MRP_Value(Index As Integer) As String
        Get
            Return Prop_MRP_Value(Index)
        End Get
        Set(value As String)
            Prop_MRP_Value(Index) = value
        End Set
    End Property
    ''' <summary>
    ''' Values [BarDesign_EanCode_Value]
    ''' </summary>
    Private Prop_EanCode_Value() As String
    ''' <summary>
    ''' Independent of BarDesign_BarCode_Value; each needs its own assignment per sticker.
    ''' </summary>
    Public Property BarDesign_EanCode_Value(Index As Integer) As String
        Get
            Return Prop_EanCode_Value(Index)
        End Get
        Set(value As String)
            Prop_EanCode_Value(Index) = value
        End Set
    End Property
    ''' <summary>
    ''' Values [BarDesign_NetCost_Value]
    ''' </summary>
    Private Prop_NetCost_Value() As String
    ''' <summary>
    ''' Each slot starts as Nothing after Resize until a caller fills it.
    ''' </summary>
    Public Property BarDesign_NetCost_Value(Index As Integer) As String
        Get
            Return Prop_NetCost_Value(Index)
        End Get
        Set(value As String)
            Prop_NetCost_Value(Index) = value
        End Set
    End Property
    ''' <summary>
    ''' Values [BarDesign_WholeSale1_Value]
    ''' </summary>
    Private Prop_WholeSale1_Value() As String
    ''' <summary>
    ''' WholeSale1_Value, WholeSale2_Value and WholeSale3_Value are reallocated together but hold
    ''' independent values.
    ''' </summary>
    Public Property BarDesign_WholeSale1_Value(Index As Integer) As String
        Get
            Return Prop_WholeSale1_Value(Index)
        End Get
        Set(value As String)
            Prop_WholeSale1_Value(Index) = value
        End Set
    End Property
    ''' <summary>
    ''' Values [BarDesign_WholeSale2_Value]
    ''' </summary>
    Private Prop_WholeSale2_Value() As String
    ''' <summary>
    ''' Same bounds as the other value arrays: 0 to the per-row count.
    ''' </summary>
    Public Property BarDesign_WholeSale2_Value(Index As Integer) As String
        Get
            Return Prop_WholeSale2_Value(Index)
        End Get
        Set(value As String)
            Prop_WholeSale2_Value(Index) = value
        End Set
    End Property
    ''' <summary>
    ''' Values [BarDesign_WholeSale3_Value]
    ''' </summary>
    Private Prop_WholeSale3_Value() As String
    ''' <summary>
    ''' Reading a slot that was never written returns Nothing rather than an empty string.
    ''' </summary>
    Public Property BarDesign_WholeSale3_Value(Index As Integer) As String
        Get
            Return Prop_WholeSale3_Value(Index)
        End Get
        Set(value As String)
            Prop_WholeSale3_Value(Index) = value
        End Set
    End Property
    ''' <summary>
    ''' Values [BarDesign_DistId_Value]
    ''' </summary>
    Private Prop_DistId_Value() As String
    ''' <summary>
    ''' Per-sticker DistId text.
    ''' </summary>
    Public Property BarDesign_DistId_Value(Index As Integer) As String
        Get
            Return Prop_DistId_Value(Index)
        End Get
        Set(value As String)
            Prop_DistId_Value(Index) = value
        End Set
    End Property
    ''' <summary>
    ''' Values [BarDesign_InvNo_Value]
    ''' </summary>
    Private Prop_InvNo_Value() As String
    ''' <summary>
    ''' Per-sticker value for the field whose design caption reads "InvoiceNo".
    ''' </summary>
    Public Property BarDesign_InvNo_Value(Index As Integer) As String
        Get
            Return Prop_InvNo_Value(Index)
        End Get
        Set(value As String)
            Prop_InvNo_Value(Index) = value
        End Set
    End Property
    ''' <summary>
    ''' Values [BarDesign_HumanReadable_Value]
    ''' </summary>
    Private Prop_HumanReadable_Value() As String
    ''' <summary>
    ''' The text stored here is independent of the barcode values; it is not derived from them.
    ''' </summary>
    Public Property BarDesign_HumanReadable_Value(Index As Integer) As String
        Get
            Return Prop_HumanReadable_Value(Index)
        End Get
        Set(value As String)
            Prop_HumanReadable_Value(Index) = value
        End Set
    End Property
    ''' <summary>
    ''' Values [BarDesign_CustomerOffer_Value]
    ''' </summary>
    Private Prop_CustomerOffer_Value() As String
    ''' <summary>
    ''' Each sticker position holds its own offer text.
    ''' </summary>
    Public Property BarDesign_CustomerOffer_Value(Index As Integer) As String
        Get
            Return Prop_CustomerOffer_Value(Index)
        End Get
        Set(value As String)
            Prop_CustomerOffer_Value(Index) = value
        End Set
    End Property
    ''' <summary>
    ''' Values [BarDesign_SellingPriceCaption_Value]
    ''' </summary>
    Private Prop_SellingPriceCaption_Value() As String
    ''' <summary>
    ''' Caption text per sticker for the selling price.
    ''' </summary>
    Public Property BarDesign_SellingPriceCaption_Value(Index As Integer) As String
        Get
            Return Prop_SellingPriceCaption_Value(Index)
        End Get
        Set(value As String)
            Prop_SellingPriceCaption_Value(Index) = value
        End Set
    End Property
    ''' <summary>
    ''' Values [BarDesign_SellingPrice_Value]
    ''' </summary>
    Private Prop_SellingPrice_Value() As String
    ''' <summary>
    ''' Stored as text; any arithmetic on prices happens outside this class.
    ''' </summary>
    Public Property BarDesign_SellingPrice_Value(Index As Integer) As String
        Get
            Return Prop_SellingPrice_Value(Index)
        End Get
        Set(value As String)
            Prop_SellingPrice_Value(Index) = value
        End Set
    End Property
    ''' <summary>
    ''' Values [BarDesign_SellingPriceTagCaption_Value]
    ''' </summary>
    Private Prop_SellingPriceTagCaption_Value() As String
    ''' <summary>
    ''' Per-sticker value for the field whose design caption reads "SellingPriceCaptionTag".
    ''' </summary>
    Public Property BarDesign_SellingPriceTagCaption_Value(Index As Integer) As String
        Get
            Return Prop_SellingPriceTagCaption_Value(Index)
        End Get
        Set(value As String)
            Prop_SellingPriceTagCaption_Value(Index) = value
        End Set
    End Property
    ''' <summary>
    ''' Values [BarDesign_SellingPriceTag_Value]
    ''' </summary>
    Private Prop_SellingPriceTag_Value() As String
    ''' <summary>
    ''' Separate from BarDesign_SellingPrice_Value, although both are reallocated by the same Resize
    ''' call.
    ''' </summary>
    Public Property BarDesign_SellingPriceTag_Value(Index As Integer) As String
        Get
            Return Prop_SellingPriceTag_Value(Index)
        End Get
        Set(value As String)
            Prop_SellingPriceTag_Value(Index) = value
        End Set
    End Property
    ''' <summary>
    ''' Values [BarDesign_PackedDateCaption_Value]
    ''' </summary>
    Private Prop_PackedDateCaption_Value() As String
    ''' <summary>
    ''' Caption text per sticker for the packed date.
    ''' </summary>
    Public Property BarDesign_PackedDateCaption_Value(Index As Integer) As String
        Get
            Return Prop_PackedDateCaption_Value(Index)
        End Get
        Set(value As String)
            Prop_PackedDateCaption_Value(Index) = value
        End Set
    End Property
    ''' <summary>
    ''' Values [BarDesign_PackedDate_Value]
    ''' </summary>
    Private Prop_PackedDate_Value() As String
    ''' <summary>
    ''' Dates are kept exactly as written; no date type is involved.
    ''' </summary>
    Public Property BarDesign_PackedDate_Value(Index As Integer) As String
        Get
            Return Prop_PackedDate_Value(Index)
        End Get
        Set(value As String)
            Prop_PackedDate_Value(Index) = value
        End Set
    End Property
    ''' <summary>
    ''' Values [BarDesign_ExpiryDateCaption_Value]
    ''' </summary>
    Private Prop_ExpiryDateCaption_Value() As String
    ''' <summary>
    ''' Caption text per sticker for the expiry date.
    ''' </summary>
    Public Property BarDesign_ExpiryDateCaption_Value(Index As Integer) As String
        Get
            Return Prop_ExpiryDateCaption_Value(Index)
        End Get
        Set(value As String)
            Prop_ExpiryDateCaption_Value(Index) = value
        End Set
    End Property
    ''' <summary>
    ''' Values [BarDesign_ExpiryDate_Value]
    ''' </summary>
    Private Prop_ExpiryDate_Value() As String
    ''' <summary>
    ''' Like the packed date, stored as a string with no validation.
    ''' </summary>
    Public Property BarDesign_ExpiryDate_Value(Index As Integer) As String
        Get
            Return Prop_ExpiryDate_Value(Index)
        End Get
        Set(value As String)
            Prop_ExpiryDate_Value(Index) = value
        End Set
    End Property
    ''' <summary>
    ''' Values [BarDesign_BatchNumber_Value]
    ''' </summary>
    Private Prop_BatchNumber_Value() As String
    ''' <summary>
    ''' Per-sticker batch text.
    ''' </summary>
    Public Property BarDesign_BatchNumber_Value(Index As Integer) As String
        Get
            Return Prop_BatchNumber_Value(Index)
        End Get
        Set(value As String)
            Prop_BatchNumber_Value(Index) = value
        End Set
    End Property
    ''' <summary>
    ''' Values [BarDesign_MFR_Value]
    ''' </summary>
    Private Prop_MFR_Value() As String
    ''' <summary>
    ''' Per-sticker MFR text.
    ''' </summary>
    Public Property BarDesign_MFR_Value(Index As Integer) As String
        Get
            Return Prop_MFR_Value(Index)
        End Get
        Set(value As String)
            Prop_MFR_Value(Index) = value
        End Set
    End Property
    ''' <summary>
    ''' Values [BarDesign_Brand_Value]
    ''' </summary>
    Private Prop_Brand_Value() As String
    ''' <summary>
    ''' Independent of BarDesign_Var_Brand_Value.
    ''' </summary>
    Public Property BarDesign_Brand_Value(Index As Integer) As String
        Get
            Return Prop_Brand_Value(Index)
        End Get
        Set(value As String)
            Prop_Brand_Value(Index) = value
        End Set
    End Property
    ''' <summary>
    ''' Values [BarDesign_MajorCategory_Value]
    ''' </summary>
    Private Prop_MajorCategory_Value() As String
    ''' <summary>
    ''' Major, minor and inter category values are three independent arrays of equal length.
    ''' </summary>
    Public Property BarDesign_MajorCategory_Value(Index As Integer) As String
        Get
            Return Prop_MajorCategory_Value(Index)
        End Get
        Set(value As String)
            Prop_MajorCategory_Value(Index) = value
        End Set
    End Property
    ''' <summary>
    ''' Values [BarDesign_MinorCategory_Value]
    ''' </summary>
    Private Prop_MinorCategory_Value() As String
    ''' <summary>
    ''' Per-sticker minor category.
    ''' </summary>
    Public Property BarDesign_MinorCategory_Value(Index As Integer) As String
        Get
            Return Prop_MinorCategory_Value(Index)
        End Get
        Set(value As String)
            Prop_MinorCategory_Value(Index) = value
        End Set
    End Property
    ''' <summary>
    ''' Values [BarDesign_InterCategory_Value]
    ''' </summary>
    Private Prop_InterCategory_Value() As String
    ''' <summary>
    ''' Per-sticker inter category.
    ''' </summary>
    Public Property BarDesign_InterCategory_Value(Index As Integer) As String
        Get
            Return Prop_InterCategory_Value(Index)
        End Get
        Set(value As String)
            Prop_InterCategory_Value(Index) = value
        End Set
    End Property
    ''' <summary>
    ''' Values [BarDesign_Var_Brand_Value]
    ''' </summary>
    Private Prop_Var_Brand_Value() As String
    ''' <summary>
    ''' Per-sticker Var_Brand value; the seven Var_ arrays follow with the same bounds.
    ''' </summary>
    Public Property BarDesign_Var_Brand_Value(Index As Integer) As String
        Get
            Return Prop_Var_Brand_Value(Index)
        End Get
        Set(value As String)
            Prop_Var_Brand_Value(Index) = value
        End Set
    End Property
    ''' <summary>
    ''' Values [BarDesign_Var_Style_Value]
    ''' </summary>
    Private Prop_Var_Style_Value() As String
    ''' <summary>
    ''' Per-sticker style.
    ''' </summary>
    Public Property BarDesign_Var_Style_Value(Index As Integer) As String
        Get
            Return Prop_Var_Style_Value(Index)
        End Get
        Set(value As String)
            Prop_Var_Style_Value(Index) = value
        End Set
    End Property
    ''' <summary>
    ''' Values [BarDesign_Var_Design_Value]
    ''' </summary>
    Private Prop_Var_Design_Value() As String
    ''' <summary>
    ''' Per-sticker design value.
    ''' </summary>
    Public Property BarDesign_Var_Design_Value(Index As Integer) As String
        Get
            Return Prop_Var_Design_Value(Index)
        End Get
        Set(value As String)
            Prop_Var_Design_Value(Index) = value
        End Set
    End Property
    ''' <summary>
    ''' Values [BarDesign_Var_Colour_Value]
    ''' </summary>
    Private Prop_Var_Colour_Value() As String
    ''' <summary>
    ''' Per-sticker colour.
    ''' </summary>
    Public Property BarDesign_Var_Colour_Value(Index As Integer) As String
        Get
            Return Prop_Var_Colour_Value(Index)
        End Get
        Set(value As String)
            Prop_Var_Colour_Value(Index) = value
        End Set
    End Property
    ''' <summary>
    ''' Values [BarDesign_Var_Size_Value]
    ''' </summary>
    Private Prop_Var_Size_Value() As String
    ''' <summary>
    ''' Per-sticker size, held as text.
    ''' </summary>
    Public Property BarDesign_Var_Size_Value(Index As Integer) As String
        Get
            Return Prop_Var_Size_Value(Index)
        End Get
        Set(value As String)
            Prop_Var_Size_Value(Index) = value
        End Set
    End Property
    ''' <summary>
    ''' Values [BarDesign_Var_Gender_Value]
    ''' </summary>
    Private Prop_Var_Gender_Value() As String
    ''' <summary>
    ''' Per-sticker gender.
    ''' </summary>
    Public Property BarDesign_Var_Gender_Value(Index As Integer) As String
        Get
            Return Prop_Var_Gender_Value(Index)
        End Get
        Set(value As String)
            Prop_Var_Gender_Value(Index) = value
        End Set
    End Property
    ''' <summary>
    ''' Values [BarDesign_Var_Material_Value]
    ''' </summary>
    Private Prop_Var_Material_Value() As String
    ''' <summary>
    ''' Per-sticker material; it is the last of the Var_ value arrays.
    ''' </summary>
    Public Property BarDesign_Var_Material_Value(Index As Integer) As String
        Get
            Return Prop_Var_Material_Value(Index)
        End Get
        Set(value As String)
            Prop_Var_Material_Value(Index) = value
        End Set
    End Property
    ''' <summary>
    ''' Values [BarDesign_Print_Date_Value]
    ''' </summary>
    Private Prop_Print_Date_Value() As String
    ''' <summary>
    ''' The print date is supplied by callers for each sticker; this class does not generate it.
    ''' </summary>
    Public Property BarDesign_Print_Date_Value(Index As Integer) As String
        Get
            Return Prop_Print_Date_Value(Index)
        End Get
        Set(value As String)
            Prop_Print_Date_Value(Index) = value
        End Set
    End Property
    ''' <summary>
    ''' Values [BarDesign_RefSno_Value]
    ''' </summary>
    Private Prop_RefSno_Value() As String
    ''' <summary>
    ''' Per-sticker value for the field whose design caption reads "TranSno".
    ''' </summary>
    Public Property BarDesign_RefSno_Value(Index As Integer) As String
        Get
            Return Prop_RefSno_Value(Index)
        End Get
        Set(value As String)
            Prop_RefSno_Value(Index) = value
        End Set
    End Property
    ''' <summary>
    ''' Values [BarDesign_Caption_1_Value]
    ''' </summary>
    Private Prop_Caption_1_Value() As String
    ''' <summary>
    ''' Ten numbered value arrays follow, one per caption field, each cleared by every Resize.
    ''' </summary>
    Public Property BarDesign_Caption_1_Value(Index As Integer) As String
        Get
            Return Prop_Caption_1_Value(Index)
        End Get
        Set(value As String)
            Prop_Caption_1_Value(Index) = value
        End Set
    End Property
    ''' <summary>
    ''' Values [BarDesign_Caption_2_Value]
    ''' </summary>
    Private Prop_Caption_2_Value() As String
    ''' <summary>
    ''' Per-sticker text for Caption_2.
    ''' </summary>
    Public Property BarDesign_Caption_2_Value(Index As Integer) As String
        Get
            Return Prop_Caption_2_Value(Index)
        End Get
        Set(value As String)
            Prop_Caption_2_Value(Index) = value
        End Set
    End Property
    ''' <summary>
    ''' Values [BarDesign_Caption_3_Value]
    ''' </summary>
    Private Prop_Caption_3_Value() As String
    ''' <summary>
    ''' Per-sticker text for Caption_3.
    ''' </summary>
    Public Property BarDesign_Caption_3_Value(Index As Integer) As String
        Get
            Return Prop_Caption_3_Value(Index)
        End Get
        Set(value As String)
            Prop_Caption_3_Value(Index) = value
        End Set
    End Property
    ''' <summary>
    ''' Values [BarDesign_Caption_4_Value]
    ''' </summary>
    Private Prop_Caption_4_Value() As String
    ''' <summary>
    ''' Per-sticker text for Caption_4.
    ''' </summary>
    Public Property BarDesign_Caption_4_Value(Index As Integer) As String
        Get
            Return Prop_Caption_4_Value(Index)
        End Get
        Set(value As String)
            Prop_Caption_4_Value(Index) = value
        End Set
    End Property
    ''' <summary>
    ''' Values [BarDesign_Caption_5_Value]
    ''' </summary>
    Private Prop_Caption_5_Value() As String
    ''' <summary>
    ''' Per-sticker text for Caption_5.
    ''' </summary>
    Public Property BarDesign_Caption_5_Value(Index As Integer) As String
        Get
            Return Prop_Caption_5_Value(Index)
        End Get
        Set(value As String)
            Prop_Caption_5_Value(Index) = value
        End Set
    End Property
    ''' <summary>
    ''' Values [BarDesign_Caption_6_Value]
    ''' </summary>
    Private Prop_Caption_6_Value() As String
    ''' <summary>
    ''' Per-sticker text for Caption_6.
    ''' </summary>
    Public Property BarDesign_Caption_6_Value(Index As Integer) As String
        Get
            Return Prop_Caption_6_Value(Index)
        End Get
        Set(value As String)
            Prop_Caption_6_Value(Index) = value
        End Set
    End Property
    ''' <summary>
    ''' Values [BarDesign_Caption_7_Value]
    ''' </summary>
    Private Prop_Caption_7_Value() As String
    ''' <summary>
    ''' Per-sticker text for Caption_7.
    ''' </summary>
    Public Property BarDesign_Caption_7_Value(Index As Integer) As String
        Get
            Return Prop_Caption_7_Value(Index)
        End Get
        Set(value As String)
            Prop_Caption_7_Value(Index) = value
        End Set
    End Property
    ''' <summary>
    ''' Values [BarDesign_Caption_8_Value]
    ''' </summary>
    Private Prop_Caption_8_Value() As String
    ''' <summary>
    ''' Per-sticker text for Caption_8.
    ''' </summary>
    Public Property BarDesign_Caption_8_Value(Index As Integer) As String
        Get
            Return Prop_Caption_8_Value(Index)
        End Get
        Set(value As String)
            Prop_Caption_8_Value(Index) = value
        End Set
    End Property
    ''' <summary>
    ''' Values [BarDesign_Caption_9_Value]
    ''' </summary>
    Private Prop_Caption_9_Value() As String
    ''' <summary>
    ''' Per-sticker text for Caption_9.
    ''' </summary>
    Public Property BarDesign_Caption_9_Value(Index As Integer) As String
        Get
            Return Prop_Caption_9_Value(Index)
        End Get
        Set(value As String)
            Prop_Caption_9_Value(Index) = value
        End Set
    End Property
    ''' <summary>
    ''' Values [BarDesign_Caption_10_Value]
    ''' </summary>
    Private Prop_Caption_10_Value() As String
    ''' <summary>
    ''' Per-sticker text for Caption_10, the last numbered value array.
    ''' </summary>
    Public Property BarDesign_Caption_10_Value(Index As Integer) As String
        Get
            Return Prop_Caption_10_Value(Index)
        End Get
        Set(value As String)
            Prop_Caption_10_Value(Index) = value
        End Set
    End Property
    ''' <summary>
    ''' Values [BarDesign_Per_Gram_Value]
    ''' </summary>
    Private Prop_Per_Gram_Value() As String
    ''' <summary>
    ''' The array spelled Per_Gram here pairs with the design array Prop_PerGram; the index rules
    ''' are the same as for every other _Value property.
    ''' </summary>
    Public Property BarDesign_Per_Gram_Value(Index As Integer) As String
        Get
            Return Prop_Per_Gram_Value(Index)
        End Get
        Set(value As String)
            Prop_Per_Gram_Value(Index) = value
        End Set
    End Property
    ''' <summary>
    ''' Values [BarDesign_Saved_Value]
    ''' </summary>
    Private Prop_Saved_Value() As String
    ''' <summary>
    ''' The last value array. Like the others, it throws NullReferenceException if read before
    ''' BarDesign_Sticker_Per_Row has ever been set.
    ''' </summary>
    Public Property BarDesign_Saved_Value(Index As Integer) As String
        Get
            Return Prop_Saved_Value(Index)
        End Get
        Set(value As String)
            Prop_Saved_Value(Index) = value
        End Set
    End Property
End Class
