' Runs startup configuration and environment checks. It loads the barcode field layout for weighed
' and unit-priced labels into shared variables and tests whether a named process is running. It
' turns centralized loyalty on or off depending on whether the cloud database version can be read.
' It forces the regional short date pattern to MM/dd/yyyy, ending the application when it has to
' change it. It also reloads the Mast_config table into Config_View.
Imports Bpartner.Relax_Support
Imports Bpartner.Relax_DataBase
Imports ZendeNo
Partial Module ModConnect

    ''' <summary>
    ''' Two parallel layouts are read: weight labels from keys 6–20 plus 48, and unit labels from
    ''' keys 21–35 plus 49. If one read throws, the error is shown and the remaining variables keep
    ''' their old values, while the earlier ones have already been assigned.
    ''' </summary>
    Public Sub Get_BarCode_WeighingScale_Config_Variable_Details()
        Try
            Config_Var_Weight_Prefix = Get_Config_Value(0, 6)
            Config_Var_Weight_ItemId_as_Code = Get_Config_Value(0, 48)
            Config_Var_Weight_Prefix_Position = Get_Config_Value(0, 7)
            Config_Var_Weight_Prefix_Width = Get_Config_Value(0, 8)
            Config_Var_Weight_ItemCode_Position = Get_Config_Value(0, 9)
            Config_Var_Weight_ItemCode_Width = Get_Config_Value(0, 10)
            Config_Var_Weight_Weight_Position = Get_Config_Value(0, 11)
            Config_Var_Weight_Weight_Width = Get_Config_Value(0, 12)
            Config_Var_Weight_Weight_Precision = Get_Config_Value(0, 13)
            Config_Var_Weight_Rate_Position = Get_Config_Value(0, 14)
            Config_Var_Weight_Rate_Width = Get_Config_Value(0, 15)
            Config_Var_Weight_Rate_Precision = Get_Config_Value(0, 16)
            Config_Var_Weight_Amount_Position = Get_Config_Value(0, 17)
            Config_Var_Weight_Amount_Width = Get_Config_Value(0, 18)
            Config_Var_Weight_Amount_Precision = Get_Config_Value(0, 19)
            Config_Var_Weight_Total_Width = Get_Config_Value(0, 20)

            Config_Var_Unit_Prefix = Get_Config_Value(0, 21)
            Config_Var_Unit_ItemId_as_Code = Get_Config_Value(0, 49)
            Config_Var_Unit_Prefix_Position = Get_Config_Value(0, 22)
            Config_Var_Unit_Prefix_Width = Get_Config_Value(0, 23)
            Config_Var_Unit_ItemCode_Position = Get_Config_Value(0, 24)
            Config_Var_Unit_ItemCode_Width = Get_Config_Value(0, 25)
            Config_Var_Unit_Qty_Position = Get_Config_Value(0, 26)
            Config_Var_Unit_Qty_Width = Get_Config_Value(0, 27)
            Config_Var_Unit_Qty_Precision = Get_Config_Value(0, 28)
            Config_Var_Unit_Rate_Position = Get_Config_Value(0, 29)
            Config_Var_Unit_Rate_Width = Get_Config_Value(0, 30)
            Config_Var_Unit_Rate_Precision = Get_Config_Value(0, 31)
            Config_Var_Unit_Amount_Position = Get_Config_Value(0, 32)
            Config_Var_Unit_Amount_Width = Get_Config_Value(0, 33)
            Config_Var_Unit_Amount_Precision = Get_Config_Value(0, 34)
            Config_Var_Unit_Total_Width = Get_Config_Value(0, 35)
        Catch ex As Exception
            ShowErrorMsg("ModConnect", "Get_BarCode_WeighingScale_Config_Variable_Details", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub
    ''' <summary>
    ''' ProcessName has no ".exe" extension, so pass the bare process name.
    ''' </summary>
    Public Function Check_Application_Running(ByVal Application_Name As String, Optional ByVal Application_Title_Name As String = "") As Boolean
        Try
            Dim p As Process
            Dim Get_Process As New Process
            For Each p In Process.GetProcesses
                ' And binds tighter than Or, so this reads as name matches AND (no title given OR
                ' title matches). For example, ("notepad", "") matches any notepad process, while
                ' ("notepad", "a.txt - Notepad") also needs that exact window title.
                If p.ProcessName = Application_Name And (Application_Title_Name = String.Empty Or _
                                                         Application_Title_Name <> String.Empty And p.MainWindowTitle = Application_Title_Name) Then
                    Return True
                End If
            Next
            Return False
        Catch ex As Exception
            ' On an exception the error is shown and False is returned.
            Check_Application_Running = False
            ShowErrorMsg("ModConnect", "Check_Application_Running", ex, "", MsgBoxStyle.Critical)
        End Try
    End Function

    Public Sub Check_Is_Centralized_Loyalty()
        Try
            If Cfg_Centralized_Loyalty Then
                MyApi.Initialize()
                ' Mid from position 3 drops the first two characters of the customer id, so
                ' "AB1234" is sent as "1234".
                Db_Cloud_Version = MyApi.Cloud_Db_Version(Mid(MyLic.License_Customer_Id, 3))
            End If
        Catch ex As Exception
            ShowErrorMsg("ModConnect", "Check_Is_Centralized_Loyalty", ex, "", MsgBoxStyle.Critical)
            ' If Initialize or the version lookup fails, the user is told and the flag is cleared
            ' for the rest of the session.
            If Cfg_Centralized_Loyalty Then
                Bp_Confirm("Contralized loyalty is diabled" & vbCrLf & vbCrLf & "<B>Please check with the development team</B>", "Centralized Loyalty", MessageBoxIcon.Information)
                Cfg_Centralized_Loyalty = False
            End If
        End Try
    End Sub
    Public Sub Check_Regional_Date_Format()
        Try
            Dim Str_Path As String = ""
            ' This is an exact string comparison, so "dd/MM/yyyy" and "M/d/yyyy" both trigger the
            ' change.
            If System.Globalization.DateTimeFormatInfo.CurrentInfo.ShortDatePattern <> "MM/dd/yyyy" Then
                Bp_Confirm("Regional Date format should be <B>MM/dd/yyyy</B>" & vbCrLf & vbCrLf & "Current format is <B>" & System.Globalization.DateTimeFormatInfo.CurrentInfo.ShortDatePattern & "</B>" & vbCrLf & vbCrLf & "Regional Date format will be changed to <B>MM/dd/yyyy</B>" & vbLf & vbLf & vbLf & vbLf & "Please re-open the application.", "Date Format", MessageBoxIcon.Information)
                ' After the system setting is changed, End terminates the process at once, because
                ' this process's culture still holds the old pattern. The user must reopen the
                ' application.
                SystemDateTimeFormatChange.ChangeDateFormatString("MM/dd/yyyy")
                End
            End If
        Catch ex As Exception
            ShowErrorMsg("ModConnect", "Check_Regional_Date_Format", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub
    ''' <summary>
    ''' There is no Try block here, so query failures propagate to the caller.
    ''' </summary>
    Public Sub Get_Config_data()
        Sql = "Select cfg_Screen_code,Cfg_Keyvalue,Cfg_value from Mast_config"
        ' The old table is removed first so each call reloads Mast_config fresh.
        Con.Remove_DataTable("Mast_Configure", False)
        Con.Fill_DataSet(Sql, "Mast_Configure", False)
        ''Configuration View
        Config_View = New DataView(Con.Con_DataSet.Tables("Mast_Configure"), "", "", DataViewRowState.CurrentRows)
    End Sub

End Module
