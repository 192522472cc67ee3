Partial Public Class Cls_Accounts

#Region "Codes"
    ''' <summary>
    ''' Out_Customer.Out_Tran_Type of an outstanding raised by a bounced cheque (50, as the cheque
    ''' bounce posting reads it).
    ''' </summary>
    Public Enum Transaction_Type
        Chq_Bounce = 50
    End Enum

    ''' <summary>
    ''' Voucher_DefEntry_Status of a voucher: the postings made by the program carry -1.
    ''' </summary>
    Public Enum Voucher_Entry_Type
        Auto_Mode = -1
    End Enum
#End Region

End Class
