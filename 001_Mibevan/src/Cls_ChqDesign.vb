''' <summary>
''' Holds a cheque print layout for ten printable fields: payee, date, amount, two amount-in-words
''' lines, account-payee mark, seal name, seal place, signature and account number. Each field has
''' an 11-slot string array of layout attributes and a one-slot array for the text to print. The
''' read-only properties Caption through Alignment return fixed slot numbers 0 to 9. Callers pass
''' these as the Index of the field properties, as in ChqDesign_Chq_Date(Top). The constructor fills
''' only the Caption slot, and every other attribute stays Nothing until a caller sets it.
''' </summary>
Public Class Cls_ChqDesign
    ''' <summary>
    ''' Declaring 0 To 10 gives 11 entries, while the named slot constants reach only 9. An Index
    ''' outside 0 to 10 makes the array access throw IndexOutOfRangeException.
    ''' </summary>
    Private Prop_Paid_2_Name(0 To 10) As String
    Private Prop_Chq_Date(0 To 10) As String
    Private Prop_Chq_Amount(0 To 10) As String
    Private Prop_Amt_in_Words_Line_1(0 To 10) As String
    Private Prop_Amt_in_Words_Line_2(0 To 10) As String
    Private Prop_Ac_Payee(0 To 10) As String
    Private Prop_ForSeal_Name(0 To 10) As String
    Private Prop_ForSeal_Place(0 To 10) As String
    Private Prop_ForSeal_Signature(0 To 10) As String
    Private Prop_AccountNumber(0 To 10) As String


    'Values
    Private Prop_Paid_2_Name_Value(0 To 0) As String
    ''' <summary>
    ''' Each value array has one element, so the *_Value properties accept only Index 0, and any
    ''' other index throws IndexOutOfRangeException.
    ''' </summary>
    Private Prop_Chq_Date_Value(0 To 0) As String
    Private Prop_Chq_Amount_Value(0 To 0) As String
    Private Prop_Amt_in_Words_Line_1_Value(0 To 0) As String
    Private Prop_Amt_in_Words_Line_2_Value(0 To 0) As String
    Private Prop_Ac_Payee_Value(0 To 0) As String
    Private Prop_ForSeal_Name_Value(0 To 0) As String
    Private Prop_ForSeal_Place_Value(0 To 0) As String
    Private Prop_ForSeal_Signature_Value(0 To 0) As String
    Private Prop_AccountNumber_Value(0 To 0) As String


    ''' <summary>
    ''' These constants hold no state and are the same for every instance; each is just an index
    ''' into the attribute arrays. For example, Prop_Chq_Amount(Me.FontSize) is element 7.
    ''' </summary>
    Public ReadOnly Property Caption() As Integer
        Get
            Return 0
        End Get
    End Property

    ''' <summary>
    ''' Every slot stores a string, so a flag or number kept in Print or any later slot is text that
    ''' the reader must convert.
    ''' </summary>
    Public ReadOnly Property Print() As Integer
        Get
            Return 1
        End Get
    End Property

    ''' <summary>
    ''' Slots 2 to 5 (Top, Left, Width, Height) hold position and size as strings, in whatever units
    ''' the caller writes.
    ''' </summary>
    Public ReadOnly Property Top() As Integer
        Get
            Return 2
        End Get
    End Property

    Public ReadOnly Property Left() As Integer
        Get
            Return 3
        End Get
    End Property
    Public ReadOnly Property Width() As Integer
        Get
            Return 4
        End Get
    End Property

    Public ReadOnly Property Height() As Integer
        Get
            Return 5
        End Get
    End Property

    ''' <summary>
    ''' Slots 6 to 8 hold the font settings, and FontBold is also stored as text rather than a
    ''' Boolean.
    ''' </summary>
    Public ReadOnly Property FontName() As Integer
        Get
            Return 6
        End Get
    End Property

    Public ReadOnly Property FontSize() As Integer
        Get
            Return 7
        End Get
    End Property

    Public ReadOnly Property FontBold() As Integer
        Get
            Return 8
        End Get
    End Property

    Public ReadOnly Property Alignment() As Integer
        Get
            Return 9
        End Get
    End Property

    ''' <summary>
    ''' A short caption key goes into slot 0 of each field, and nothing else is set here. On a fresh
    ''' object, ChqDesign_Chq_Date(Me.Print) returns Nothing.
    ''' </summary>
    Public Sub New()
        Prop_Paid_2_Name(Me.Caption) = "PaidTo"
        Prop_Chq_Date(Me.Caption) = "ChqDate"
        Prop_Chq_Amount(Me.Caption) = "ChqAmount"
        Prop_Amt_in_Words_Line_1(Me.Caption) = "AmtWords1"
        Prop_Amt_in_Words_Line_2(Me.Caption) = "AmtWords2"
        Prop_Ac_Payee(Me.Caption) = "AcPayee"
        Prop_ForSeal_Name(Me.Caption) = "ForSealName"
        Prop_ForSeal_Place(Me.Caption) = "ForSealPlace"
        Prop_ForSeal_Signature(Me.Caption) = "ForSealSign"
        Prop_AccountNumber(Me.Caption) = "AccNumber"


    End Sub

    ''' <summary>
    ''' As the default property, design(Index) reads and writes the payee attribute array. So
    ''' design(design.Top) = "40" stores "40" in Prop_Paid_2_Name(2).
    ''' </summary>
    Default Public Property ChqDesign_Paid_2_Name(ByVal Index As Integer) As String
        Get
            ChqDesign_Paid_2_Name = Prop_Paid_2_Name(Index)
        End Get
        Set(ByVal value As String)
            Prop_Paid_2_Name(Index) = value
        End Set
    End Property

    ''' <summary>
    ''' Every field property follows this pattern: Index picks the attribute slot, and the only
    ''' check is the array's own bounds check.
    ''' </summary>
    Public Property ChqDesign_Chq_Date(ByVal Index As Integer) As String
        Get
            ChqDesign_Chq_Date = Prop_Chq_Date(Index)
        End Get
        Set(ByVal value As String)
            Prop_Chq_Date(Index) = value
        End Set
    End Property

    Public Property ChqDesign_Chq_Amount(ByVal Index As Integer) As String
        Get
            ChqDesign_Chq_Amount = Prop_Chq_Amount(Index)
        End Get
        Set(ByVal value As String)
            Prop_Chq_Amount(Index) = value
        End Set
    End Property

    Public Property ChqDesign_Amt_in_Words_Line_1(ByVal Index As Integer) As String
        Get
            ChqDesign_Amt_in_Words_Line_1 = Prop_Amt_in_Words_Line_1(Index)
        End Get
        Set(ByVal value As String)
            Prop_Amt_in_Words_Line_1(Index) = value
        End Set
    End Property

    Public Property ChqDesign_Amt_in_Words_Line_2(ByVal Index As Integer) As String
        Get
            ChqDesign_Amt_in_Words_Line_2 = Prop_Amt_in_Words_Line_2(Index)
        End Get
        Set(ByVal value As String)
            Prop_Amt_in_Words_Line_2(Index) = value
        End Set
    End Property

    Public Property ChqDesign_Ac_Payee(ByVal Index As Integer) As String
        Get
            ChqDesign_Ac_Payee = Prop_Ac_Payee(Index)
        End Get
        Set(ByVal value As String)
            Prop_Ac_Payee(Index) = value
        End Set
    End Property

    Public Property ChqDesign_ForSeal_Name(ByVal Index As Integer) As String
        Get
            ChqDesign_ForSeal_Name = Prop_ForSeal_Name(Index)
        End Get
        Set(ByVal value As String)
            Prop_ForSeal_Name(Index) = value
        End Set
    End Property

    Public Property ChqDesign_ForSeal_Place(ByVal Index As Integer) As String
        Get
            ChqDesign_ForSeal_Place = Prop_ForSeal_Place(Index)
        End Get
        Set(ByVal value As String)
            Prop_ForSeal_Place(Index) = value
        End Set
    End Property

    Public Property ChqDesign_ForSeal_Signature(ByVal Index As Integer) As String
        Get
            ChqDesign_ForSeal_Signature = Prop_ForSeal_Signature(Index)
        End Get
        Set(ByVal value As String)
            Prop_ForSeal_Signature(Index) = value
        End Set
    End Property

    Public Property ChqDesign_AccountNumber(ByVal Index As Integer) As String
        Get
            ChqDesign_AccountNumber = Prop_AccountNumber(Index)
        End Get
        Set(ByVal value As String)
            Prop_AccountNumber(Index) = value
        End Set
    End Property

    ''' <summary>
    ''' The value properties hold the text printed in each field, kept apart from its layout. Index
    ''' must be 0, as in ChqDesign_Chq_Amount_Value(0) = "1,250.00".
    ''' </summary>
    Public Property ChqDesign_Paid_2_Name_Value(ByVal Index As Integer) As String
        Get
            ChqDesign_Paid_2_Name_Value = Prop_Paid_2_Name_Value(Index)
        End Get
        Set(ByVal value As String)
            Prop_Paid_2_Name_Value(Index) = value
        End Set
    End Property

    Public Property ChqDesign_Chq_Date_Value(ByVal Index As Integer) As String
        Get
            ChqDesign_Chq_Date_Value = Prop_Chq_Date_Value(Index)
        End Get
        Set(ByVal value As String)
            Prop_Chq_Date_Value(Index) = value
        End Set
    End Property

    Public Property ChqDesign_Chq_Amount_Value(ByVal Index As Integer) As String
        Get
            ChqDesign_Chq_Amount_Value = Prop_Chq_Amount_Value(Index)
        End Get
        Set(ByVal value As String)
            Prop_Chq_Amount_Value(Index) = value
        End Set
    End Property

    Public Property ChqDesign_Amt_in_Words_Line_1_Value(ByVal Index As Integer) As String
        Get
            ChqDesign_Amt_in_Words_Line_1_Value = Prop_Amt_in_Words_Line_1_Value(Index)
        End Get
        Set(ByVal value As String)
            Prop_Amt_in_Words_Line_1_Value(Index) = value
        End Set
    End Property

    Public Property ChqDesign_Amt_in_Words_Line_2_Value(ByVal Index As Integer) As String
        Get
            ChqDesign_Amt_in_Words_Line_2_Value = Prop_Amt_in_Words_Line_2_Value(Index)
        End Get
        Set(ByVal value As String)
            Prop_Amt_in_Words_Line_2_Value(Index) = value
        End Set
    End Property

    Public Property ChqDesign_Ac_Payee_Value(ByVal Index As Integer) As String
        Get
            ChqDesign_Ac_Payee_Value = Prop_Ac_Payee_Value(Index)
        End Get
        Set(ByVal value As String)
            Prop_Ac_Payee_Value(Index) = value
        End Set
    End Property

    Public Property ChqDesign_ForSeal_Name_Value(ByVal Index As Integer) As String
        Get
            ChqDesign_ForSeal_Name_Value = Prop_ForSeal_Name_Value(Index)
        End Get
        Set(ByVal value As String)
            Prop_ForSeal_Name_Value(Index) = value
        End Set
    End Property

    Public Property ChqDesign_ForSeal_Place_Value(ByVal Index As Integer) As String
        Get
            ChqDesign_ForSeal_Place_Value = Prop_ForSeal_Place_Value(Index)
        End Get
        Set(ByVal value As String)
            Prop_ForSeal_Place_Value(Index) = value
        End Set
    End Property

    Public Property ChqDesign_ForSeal_Signature_Value(ByVal Index As Integer) As String
        Get
            ChqDesign_ForSeal_Signature_Value = Prop_ForSeal_Signature_Value(Index)
        End Get
        Set(ByVal value As String)
            Prop_ForSeal_Signature_Value(Index) = value
        End Set
    End Property

    ''' <summary>
    ''' Like the other value properties it does no formatting or splitting, and stores each value
    ''' exactly as given.
    ''' </summary>
    Public Property ChqDesign_AccountNumber_Value(ByVal Index As Integer) As String
        Get
            ChqDesign_AccountNumber_Value = Prop_AccountNumber_Value(Index)
        End Get
        Set(ByVal value As String)
            Prop_AccountNumber_Value(Index) = value
        End Set
    End Property

End Class
