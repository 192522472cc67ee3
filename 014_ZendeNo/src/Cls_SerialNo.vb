''' <summary>
''' Builds and reads back numeric order numbers, and builds an activation key from licence fields
''' held in string properties. Serial_Generate_Order_No seeds a four-digit key from the clock and
''' calls Generate_Order_No, which encodes the key, partner, customer ID and date into
''' dash-separated groups with Encrypt_Serial. Serial_Get_Order_No reverses that with Decrypt_Serial
''' on the string set through Serial_Actiavtion_Order_No. Both directions take the digit shift from
''' the third digit of the key group, which itself is always shifted by 7.
''' </summary>
Friend Class Cls_SerialNo

#Region "Object Propery"


    Private Prop_key As String

    Private Prop_Partner As String
    Private Prop_Customer_ID As String
    Private Prop_Company_Name As String

    Private Prop_Business_Code As String
    Private Prop_Edition_Code As String
    Private Prop_Module_List As String

    Private Prop_Noof_Counter As String

    Private Prop_Expiry_Date As String
    Private Prop_AMC_Expiry_Date As String

    Private Prop_Generation_date As String

    Private Prop_Actiavtion_Order_No As String
    Private Prop_Actiavtion_Number As String

    Public Property Serial_Key() As String
        Get
            Return Prop_key
        End Get
        Set(ByVal Value As String)
            Prop_key = Value
        End Set
    End Property

    Public Property Serial_Partner() As String
        Get
            Return Prop_Partner
        End Get
        Set(ByVal Value As String)
            Prop_Partner = Value
        End Set
    End Property

    Public Property Serial_Customer_ID() As String
        Get
            Return Prop_Customer_ID
        End Get
        Set(ByVal Value As String)
            Prop_Customer_ID = Value
        End Set
    End Property

    Public Property Serial_Company_Name() As String
        Get
            Return Prop_Company_Name
        End Get
        Set(ByVal Value As String)
            Prop_Company_Name = Value
        End Set
    End Property

    Public Property Serial_Business_Code() As String
        Get
            Return Prop_Business_Code
        End Get
        Set(ByVal Value As String)
            Prop_Business_Code = Value
        End Set
    End Property

    Public Property Serial_Edition_Code() As String
        Get
            Return Prop_Edition_Code
        End Get
        Set(ByVal Value As String)
            Prop_Edition_Code = Value
        End Set
    End Property

    Public Property Serial_Noof_Counter() As String
        Get
            Return Prop_Noof_Counter
        End Get
        Set(ByVal Value As String)
            Prop_Noof_Counter = Value
        End Set
    End Property

    Public Property Serial_Expiry_Date() As String
        Get
            Return Prop_Expiry_Date
        End Get
        Set(ByVal Value As String)
            Prop_Expiry_Date = Value
        End Set
    End Property


    Public Property Serial_AMC_Expiry_Date() As String
        Get
            Return Prop_AMC_Expiry_Date
        End Get
        Set(ByVal Value As String)
            Prop_AMC_Expiry_Date = Value
        End Set
    End Property

    Public Property Serial_Generation_date() As String
        Get
            Return Prop_Generation_date
        End Get
        Set(ByVal Value As String)
            Prop_Generation_date = Value
        End Set
    End Property

    Public Property Serial_Actiavtion_Order_No() As String
        Get
            Return Prop_Actiavtion_Order_No
        End Get
        Set(ByVal Value As String)
            Prop_Actiavtion_Order_No = Value
        End Set
    End Property

    Public Property Serial_Actiavtion_Number() As String
        Get
            Return Prop_Actiavtion_Number
        End Get
        Set(ByVal Value As String)
            Prop_Actiavtion_Number = Value
        End Set
    End Property

    Public Property Serial_Module_List() As String
        Get
            Return Prop_Module_List
        End Get
        Set(ByVal Value As String)
            Prop_Module_List = Value
        End Set
    End Property

    Public ReadOnly Property Serial_Generate_Order_No() As String
        Get
            ' Minutes and seconds of the current time, e.g. 14:05:37 gives "0537"; its third
            ' digit, the tens of seconds (0 to 5), becomes the shift for the other groups.
            Prop_key = Format$(Date.Now, "mmss")
            Return Generate_Order_No()
        End Get
    End Property
    Public ReadOnly Property Serial_Get_Order_No() As String
        Get
            Return Decrypt_Order_No()
        End Get
    End Property

    Public ReadOnly Property Serial_Generate_Activation_Key() As String
        Get
            Return Generate_Activation_Key()
        End Get
    End Property
#End Region

#Region "Methods"

    Private Function Generate_Activation_Key() As String
        Dim Data As String = ""

        Try
            ' Field order and the two separator literals fix the plaintext layout, so changing
            ' either changes every key produced; the activation number is also the key passed to
            ' Encrypt, and any error yields an empty string after ShowErrorMsg.
            Data = Data & Prop_Partner
            Data = Data & Prop_Customer_ID
            Data = Data & Prop_Actiavtion_Number
            Data = Data & Prop_Business_Code
            Data = Data & Prop_Edition_Code
            Data = Data & Prop_Noof_Counter
            Data = Data & Prop_Expiry_Date
            Data = Data & Prop_Module_List
            Data = Data & "@$^*"
            Data = Data & Prop_Company_Name
            Data = Data & "@$^*"
            Data = Data & Prop_AMC_Expiry_Date

            Data = Encrypt(Data, Prop_Actiavtion_Number)

            Generate_Activation_Key = Data

        Catch Ex As Exception
            ShowErrorMsg(Ex.Message, "Generate_Activation_Key")
            Generate_Activation_Key = ""
        End Try

    End Function


    Private Function Generate_Order_No() As String
        Dim Data As String = ""
        Dim KeyText As String
        Dim Val_Key As Integer

        ' Val of the third key character; for a key from Serial_Generate_Order_No this is 0 to 5.
        Val_Key = Val(Mid(Prop_key, 3, 1))

        Try

            ' Replaces any stored generation date with today's date as ddMMyyyy, split below into
            ' the ddMM and yyyy groups.
            Prop_Generation_date = Format$(Date.Now, "ddMMyyyy")

            ' Encrypt_Serial reads exactly four digits, so IDs are left-padded with zeros, e.g.
            ' "42" becomes "0042"; an ID longer than four keeps only its last four characters.
            If Len(Prop_Partner) <> 4 Then Prop_Partner = Right(New String("0", 4) & Prop_Partner, 4)
            If Len(Prop_Customer_ID) <> 4 Then Prop_Customer_ID = Right(New String("0", 4) & Prop_Customer_ID, 4)

            Data = ""
            Data = Data & Encrypt_Serial(Prop_key, 7) & "-"
            Data = Data & Encrypt_Serial(Prop_Partner, Val_Key) & "-"
            Data = Data & Encrypt_Serial(Prop_Customer_ID, Val_Key) & "-"

            KeyText = Encrypt_Serial(Prop_Partner, Val_Key) & Encrypt_Serial(Prop_Customer_ID, Val_Key)
            ' Check group: characters 3, 5 and 8 of the encoded partner and customer text, then
            ' the unencoded third digit of the key.
            Data = Data & Mid(KeyText, 3, 1) & Mid(KeyText, 5, 1) & Mid(KeyText, 8, 1) & Mid(Prop_key, 3, 1) & "-"

            Data = Data & Encrypt_Serial(Mid(Prop_Generation_date, 1, 4), Val_Key) & "-"
            Data = Data & Encrypt_Serial(Mid(Prop_Generation_date, 5, 4), Val_Key) & "-"

            ' The last group is two characters, giving a 32-character result: six four-character
            ' groups, one two-character group and six dashes.
            KeyText = Encrypt_Serial(Prop_key, Val_Key) & Encrypt_Serial(Prop_Customer_ID, Val_Key)

            Data = Data & Mid(KeyText, 1, 1) & Mid(KeyText, 7, 1)

            Generate_Order_No = Data

        Catch Ex As Exception
            ShowErrorMsg(Ex.Message, "Generate_Order_No")
            Generate_Order_No = ""
        End Try
    End Function

    Private Function Decrypt_Order_No() As String
        Dim Data As String = ""
        Dim Value As Integer
        ' The first group is always encoded with shift 7, so it is decoded first to recover the
        ' key and its third digit, the shift for every later group.
        Dim SubStr As String = Mid(Prop_Actiavtion_Order_No, 1, 4)
        Try

            SubStr = Decrypt_Serial(SubStr, 7) 'Decreypt Log Code
            Value = Val(Mid(SubStr, 3, 1))
            Data = ""
            Data = Data & (SubStr) & "-"
            ' Group n starts at character n*5+1 (6, 11, 16, 21, 26, 31), skipping each dash; the
            ' last group is two characters, and the output keeps the dashed layout.
            For LoopIndex As Integer = 1 To 6
                If LoopIndex = 6 Then
                    Data = Data & Decrypt_Serial(Mid(Prop_Actiavtion_Order_No, (LoopIndex * 5) + 1, 2), Value)
                Else
                    Data = Data & Decrypt_Serial(Mid(Prop_Actiavtion_Order_No, (LoopIndex * 5) + 1, 4), Value) & "-"
                End If
            Next

            Decrypt_Order_No = Data
        Catch Ex As Exception
            ShowErrorMsg(Ex.Message, "Process_Order_No")
            Decrypt_Order_No = ""
        End Try

    End Function


    ''' <summary>
    ''' Adds AddValue to each of the first four digits modulo 10 and swaps the halves, e.g. "1234"
    ''' with 7 becomes 8, 9, 0, 1, ordered third, fourth, first, second: 0189; the numeric sum drops
    ''' the leading zero and Right restores it.
    ''' </summary>
    Friend Function Encrypt_Serial(ByVal KeyString As String, ByVal AddValue As Integer) As String
        Dim LoopIndex As Integer
        Dim Number As String
        Dim ArrStr(3) As String
        Dim ArrMap(3) As String


        For LoopIndex = 0 To 3
            ArrStr(LoopIndex) = Mid(KeyString, LoopIndex + 1, 1)
        Next

        For LoopIndex = 2 To 3
            ArrMap(LoopIndex - 2) = (ArrStr(LoopIndex) + AddValue) Mod 10
        Next

        For LoopIndex = 0 To 1
            ArrMap(LoopIndex + 2) = (ArrStr(LoopIndex) + AddValue) Mod 10
        Next

        Number = ""
        Number = Val(Val(ArrMap(0)) * 1000) + Val(Number)
        Number = Val(Val(ArrMap(1)) * 100) + Val(Number)
        Number = Val(Val(ArrMap(2)) * 10) + Val(Number)
        Number = Val(Val(ArrMap(3)) * 1) + Val(Number)

        Encrypt_Serial = Right(New String("0", 4) & Number, 4)

    End Function

    Friend Function Decrypt_Serial(ByVal KeyString As String, ByVal AddValue As Integer) As String
        Dim LoopIndex As Integer
        Dim Number As String
        Dim ArrStr(3) As String
        Dim ArrMap(3) As String

        ' Short input is padded on the right with zeros to four characters so the swap works; the
        ' result is cut back to the input length at the end.
        Dim Padded_Key As String = Left(KeyString & New String("0", 4), 4)

        For LoopIndex = 0 To 3
            ArrStr(LoopIndex) = Mid(Padded_Key, LoopIndex + 1, 1)
        Next

        For LoopIndex = 0 To 3
            ' Adding 10 before subtracting keeps the value non-negative for shifts up to 10, e.g.
            ' digit 0 with shift 7 gives 3.
            ArrStr(LoopIndex) = Math.Abs(((ArrStr(LoopIndex) + 10) - AddValue) Mod 10)
        Next

        ' Swapping the halves back undoes Encrypt_Serial: "0189" with 7 gives 3, 4, 1, 2 and then
        ' "1234".
        For LoopIndex = 2 To 3
            ArrMap(LoopIndex - 2) = ArrStr(LoopIndex)
        Next

        For LoopIndex = 0 To 1
            ArrMap(LoopIndex + 2) = ArrStr(LoopIndex)
        Next

        Number = ""
        For LoopIndex = 0 To 3
            Number = Number & ArrMap(LoopIndex)
        Next

        ' Only the first Len(KeyString) characters are kept, so the two-character last group of an
        ' order number yields two characters.
        Number = Mid(Number, 1, Len(KeyString))

        Decrypt_Serial = Number
    End Function


#End Region
End Class
