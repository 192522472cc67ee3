''' <summary>
''' What a scanned barcode decodes to (Check_WeighingScale_Weight / _Unit, the mobile service's
''' ScanBarCode, the held-bill reload of Fill_Temp_Data): the item, the weighed quantity and
''' amount of a weighing-scale label, its batch summary and its variant codes.
''' </summary>
Public Class Cls_Variable
    Private Prop_Scanned_ItemCode As String = ""
    Private Prop_Scanned_Weighing_Scale As String = ""
    Private Prop_Scanned_Weighing_Scale_Rate As String = ""
    Private Prop_Scanned_BatchSum As Long
    Private Prop_Scanned_Var_Brand_Code As Long
    Private Prop_Scanned_Var_Style_Code As Long
    Private Prop_Scanned_Var_Colour_Code As Long
    Private Prop_Scanned_Var_Size_Code As Long
    Private Prop_Scanned_Var_Gender_Code As Long
    Private Prop_Scanned_Var_Material_Code As Long

    ''' <summary>
    ''' Item code (or, before the lookup, the item id cut from the label).
    ''' </summary>
    Public Property Var_Scanned_ItemCode As String
        Get
            Return Prop_Scanned_ItemCode
        End Get
        Set(ByVal value As String)
            Prop_Scanned_ItemCode = value
        End Set
    End Property
    ''' <summary>
    ''' The weight (quantity) cut from a weighing-scale label, as text.
    ''' </summary>
    Public Property Var_Scanned_Weighing_Scale As String
        Get
            Return Prop_Scanned_Weighing_Scale
        End Get
        Set(ByVal value As String)
            Prop_Scanned_Weighing_Scale = value
        End Set
    End Property
    ''' <summary>
    ''' The amount cut from a weighing-scale label, as text.
    ''' </summary>
    Public Property Var_Scanned_Weighing_Scale_Rate As String
        Get
            Return Prop_Scanned_Weighing_Scale_Rate
        End Get
        Set(ByVal value As String)
            Prop_Scanned_Weighing_Scale_Rate = value
        End Set
    End Property
    Public Property Var_Scanned_BatchSum As Long
        Get
            Return Prop_Scanned_BatchSum
        End Get
        Set(ByVal value As Long)
            Prop_Scanned_BatchSum = value
        End Set
    End Property
    Public Property Var_Scanned_Var_Brand_Code As Long
        Get
            Return Prop_Scanned_Var_Brand_Code
        End Get
        Set(ByVal value As Long)
            Prop_Scanned_Var_Brand_Code = value
        End Set
    End Property
    Public Property Var_Scanned_Var_Style_Code As Long
        Get
            Return Prop_Scanned_Var_Style_Code
        End Get
        Set(ByVal value As Long)
            Prop_Scanned_Var_Style_Code = value
        End Set
    End Property
    Public Property Var_Scanned_Var_Colour_Code As Long
        Get
            Return Prop_Scanned_Var_Colour_Code
        End Get
        Set(ByVal value As Long)
            Prop_Scanned_Var_Colour_Code = value
        End Set
    End Property
    Public Property Var_Scanned_Var_Size_Code As Long
        Get
            Return Prop_Scanned_Var_Size_Code
        End Get
        Set(ByVal value As Long)
            Prop_Scanned_Var_Size_Code = value
        End Set
    End Property
    Public Property Var_Scanned_Var_Gender_Code As Long
        Get
            Return Prop_Scanned_Var_Gender_Code
        End Get
        Set(ByVal value As Long)
            Prop_Scanned_Var_Gender_Code = value
        End Set
    End Property
    Public Property Var_Scanned_Var_Material_Code As Long
        Get
            Return Prop_Scanned_Var_Material_Code
        End Get
        Set(ByVal value As Long)
            Prop_Scanned_Var_Material_Code = value
        End Set
    End Property
End Class
