''' <summary>
''' The SMS gateway's user id, password and sender id, and the IMEI numbers, are kept encrypted in
''' the database with SMS_Encrypt_Key, by ZendeNo's symmetric Encrypt / Decrypt pair.
''' </summary>
Module ModEncryption_Key

    Public Const SMS_Encrypt_Key As String = "Relax_Easy_Reach.SMS_Encrypt_Key"

    Public Function Decrypt(ByVal Cipher_Text As String, ByVal Key_String As String) As String
        Return ZendeNo.ModConnect.Decrypt(Cipher_Text, Key_String)
    End Function

End Module
