' Shared helpers and global state used by the rest of the program: one shared database connection,
' login values, a date-based prompt check, error message boxes, a registry lookup for the install
' folder, money rounding, and reference-number reads and writes. Get_RefNum, Set_RefNum and the
' Mod_Date_Function queries all go through the single Con object, so they share its connection and
' any transaction open on it. Get_Installed_Path relies on Open_Uninstall_SubKey so that an entry
' it cannot open is skipped rather than ending the search.
Imports ZendeNo
Imports Microsoft.Win32
Module ModCommon
    ''' <summary>
    ''' Each status has a fixed integer value from 0 to 5, so renumbering a member changes what
    ''' stored integers mean.
    ''' </summary>
    Public Enum Enum_Cheque_Status
        Available = 0
        Issued = 1
        Cancelled = 2
        Bounced = 3
        Deposited = 4
        Cleared = 5
    End Enum
    Public Const SeperatorColumn As String = "!#%&"
    Public Const SeperatorRow As String = "@$^*"
    Public Sql As String
    ''' <summary>
    ''' One connection object shared module-wide; every SQL helper here and in Mod_Date_Function
    ''' runs on it.
    ''' </summary>
    Public Con As New ClsConnection
    Public Con_DataView As DataView
    Public Con_DataSet As New DataSet
    Public Prop_My_ServerConnection As String
    Public Login_Id As String = "Admin"
    Public Till_Name As String = "Serve"
    Public Login_Date As String
    Public Multiple_Company_Code As Integer = 1
    Public Multiple_Location_Code As Integer = 1

    ''' <summary>
    ''' Returns True only when the typed text equals today's local date as eight digits, year first
    ''' (yyyyMMdd). Cancelling the box gives an empty string, which returns False.
    ''' </summary>
    Public Function Check_Runtime_Password(ByVal Title As String, ByVal Message As String, Optional ByVal Default_Value As String = "") As Boolean
        Try
            Dim Password As String
            Password = InputBox(Message, Title, Default_Value)
            If Password = Format(Date.Today, "yyyyMMdd") Then
                Check_Runtime_Password = True
            Else
                Check_Runtime_Password = False
            End If
        Catch ex As Exception
            MsgBox("ModCommon - Check_Runtime_Password" & vbCrLf & ex.Message)
            Check_Runtime_Password = False
        End Try
    End Function
    ''' <summary>
    ''' The title becomes "Form - Sub", or just the one part that is non-empty, or the application's
    ''' product name when both are empty. Only the exception's message is shown.
    ''' </summary>
    Public Sub ShowErrorMsg(ByVal Form_Name As String, ByVal Sub_Name As String, ByVal Ex_err As Exception, Optional ByVal Error_Description As String = "", Optional ByVal MYButtons As MsgBoxStyle = MsgBoxStyle.Critical)
        Dim Err_Title As String
        Err_Title = Form_Name
        If Sub_Name <> String.Empty Then
            If Err_Title <> String.Empty Then
                Err_Title = Err_Title & " - "
            End If
            Err_Title = Err_Title & Sub_Name
        End If
        If Err_Title = String.Empty Then Err_Title = System.Windows.Forms.Application.ProductName
        MsgBox(Ex_err.Message, MYButtons, Err_Title)
    End Sub
    ''' <summary>
    ''' Returns the InstallLocation of the first uninstall entry whose DisplayName contains the
    ''' fixed text, compared in upper case, and whose InstallLocation is not empty. The native
    ''' uninstall key is searched first, then the Wow6432Node one. Any exception, including a
    ''' missing base key, returns "" without searching further.
    ''' </summary>
    Public Function Get_Installed_Path() As String
        Dim BasePath As String = Nothing
        Try
            Dim registry_base As String = "SOFTWARE\Microsoft\Windows\CurrentVersion\Uninstall"
            Using baseKey As RegistryKey = Registry.LocalMachine.OpenSubKey(registry_base)
                Dim count As Integer = 0
                For Each sk As String In baseKey.GetSubKeyNames()
                    Using sk_key = Open_Uninstall_SubKey(baseKey, sk)
                        ' Both values must exist before either is read; the non-short-circuit And
                        ' evaluates both lookups.
                        If sk_key IsNot Nothing AndAlso (sk_key.GetValue("DisplayName") IsNot Nothing And sk_key.GetValue("InstallLocation") IsNot Nothing) Then
                            If InStr(sk_key.GetValue("DisplayName").ToString().ToUpper(), "BPartner".ToUpper()) > 0 Then
                                If Not sk_key.GetValue("InstallLocation") = "" Then
                                    Return sk_key.GetValue("InstallLocation")
                                End If
                            End If
                        End If
                    End Using
                    count += 1
                Next
            End Using
            registry_base = "Software\Wow6432Node\Microsoft\Windows\CurrentVersion\Uninstall\"
            Using baseKey As RegistryKey = Registry.LocalMachine.OpenSubKey(registry_base)
                Dim count As Integer = 0
                For Each sk As String In baseKey.GetSubKeyNames()
                    Using sk_key = Open_Uninstall_SubKey(baseKey, sk)
                        If sk_key IsNot Nothing AndAlso (sk_key.GetValue("DisplayName") IsNot Nothing And sk_key.GetValue("InstallLocation") IsNot Nothing) Then
                            If InStr(sk_key.GetValue("DisplayName").ToString().ToUpper(), "BPartner".ToUpper()) > 0 Then
                                If Not sk_key.GetValue("InstallLocation") = "" Then
                                    Return sk_key.GetValue("InstallLocation")
                                End If
                            End If
                        End If
                    End Using
                    count += 1
                Next
            End Using
            Return ""
        Catch ex As Exception
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Opens one uninstall entry; gives Nothing when it cannot be opened (access denied), so the
    ''' search goes on with the next entry and the other hive.
    ''' </summary>
    Private Function Open_Uninstall_SubKey(ByVal baseKey As RegistryKey, ByVal name As String) As RegistryKey
        Try
            Return baseKey.OpenSubKey(name)
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' roundoff is a step in hundredths, e.g. 5 means 0.05. CoinOption: 0 returns the value
    ''' unchanged, 1 rounds down, 2 rounds to the nearest step (a remainder of exactly half goes
    ''' up), 3 rounds up. Example: "12.37" with step 5 gives 1237 Mod 5 = 2, so option 2 gives
    ''' "12.35" and option 3 gives 1240/100 = "12.40". An option above 3 with a remainder leaves "",
    ''' which formats as "0.00".
    ''' </summary>
    Public Function roundedoff(ByVal roundoff As Double, ByVal txt_Name As String, Optional CoinOption As Integer = 2) As String
        roundedoff = ""
        If roundoff = 0 Or CoinOption = 0 Then
            roundedoff = Format(Val(txt_Name), "#0.00")
            Exit Function
        End If
        Dim mints As Double
        Dim mrem As Double
        mints = Val(txt_Name) * 100
        mrem = mints Mod roundoff
        If mrem = 0 Then
            roundedoff = txt_Name
            ' A remainder of 0 on a fractional hundredths value, possible with a fractional step,
            ' still moves up one step.
            If Int(mints) <> mints Then
                roundedoff = (mints + roundoff) / 100
            End If
        ElseIf (mrem < (roundoff / 2) And CoinOption = 2) Or CoinOption = 1 Then
            'round down
            roundedoff = (mints - mrem) / 100
        ElseIf CoinOption = 3 Or CoinOption = 2 Then
            roundedoff = (mints + (roundoff - mrem)) / 100
        End If
        roundedoff = Format(Val(roundedoff), "#0.00")
    End Function

    ''' <summary>
    ''' Returns the stored last number plus one, or 1 when the column is NULL; nothing is written
    ''' here. With Lock_Record, the self-assigning update takes a write lock on that row first,
    ''' which holds the row against other writers only while a transaction is open on Con.
    ''' </summary>
    Public Function Get_RefNum(ByVal TranType As String, Optional ByVal Lock_Record As Boolean = False) As Long
        If Lock_Record Then
            Con.Execute("Update Ref_Number set ref_number = ref_number where Ref_Type = '" & Replace(TranType, "'", "''") & "'")
        End If
        Dim RefNum As Long
        RefNum = Con.GetValue("Select isnull(ref_number, 0) + 1 from Ref_Number where Ref_Type = '" & Replace(TranType, "'", "''") & "'")
        Return RefNum
    End Function

    ''' <summary>
    ''' Stores Code as the last used number, normally the value Get_RefNum just returned.
    ''' </summary>
    Public Sub Set_RefNum(ByVal TranType As String, ByVal Code As Long)
        Con.Execute("Update Ref_Number set ref_number = " & Code & " where Ref_Type = '" & Replace(TranType, "'", "''") & "'")
    End Sub
End Module
