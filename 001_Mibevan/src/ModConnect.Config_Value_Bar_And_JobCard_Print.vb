Partial Module ModConnect

#Region "Configuration and print profiles"
    ''' <summary>
    ''' The value of one Mast_config row (screen code, key), from the table Get_Config_data loads;
    ''' "" when the row is not there.
    ''' </summary>
    Public Function Get_Config_Value(ByVal Screen_Code As Integer, ByVal Key_Value As Integer) As String
        Try
            If Con_DataSet Is Nothing OrElse Not Con_DataSet.Tables.Contains("Mast_Configure") Then Get_Config_data()
            For Each Row As DataRow In Con_DataSet.Tables("Mast_Configure").Select("Convert(cfg_Screen_code, 'System.String') = '" & Screen_Code & "' and Convert(Cfg_Keyvalue, 'System.String') = '" & Key_Value & "'")
                Return Row("Cfg_value") & ""
            Next
        Catch ex As Exception
            ShowErrorMsg("ModConnect", "Get_Config_Value", ex, "", MsgBoxStyle.Critical)
        End Try
        Return ""
    End Function

    ''' <summary>
    ''' The plain-text form of Assign_Print_Config_Unicode. A profile whose file is not beside the
    ''' program keeps the defaults its loader set.
    ''' </summary>
    Public Sub Assign_Print_Config(ByVal Print_Cfg As ModPrint.Print_Configuration, ByVal Config_FileName As String)
        If Not System.IO.File.Exists(Config_FileName) Then Exit Sub
        Assign_Print_Config_Unicode(Print_Cfg, Config_FileName, System.Text.Encoding.Default)
    End Sub

    ''' <summary>
    ''' The barcode label profile (BarPrint.Ini), read by FrmBarCode and Cls_Print.Print_BarCode: job 1,
    ''' the sticker file sent raw unless the file says otherwise.
    ''' </summary>
    Public Sub Get_Bar_Print_Config()
        Try
            If System.IO.File.Exists(MyappPath & "\BarPrint.Ini") = False Then
                ShowMsg("", "Barcode Print", "Barcode Print configuration file missing", vbCritical)
                Exit Sub
            End If
            With Bar_Print_Ini
                .Profile_Id = 1
                .Dos_Mode = True
                .RawPrint = True
            End With
            Assign_Print_Config(Bar_Print_Ini, MyappPath & "\BarPrint.Ini")
        Catch Ex As Exception
            ShowErrorMsg("ModConnect", "Get_Bar_Print_Config", Ex, "", vbCritical)
        End Try
    End Sub

    ''' <summary>
    ''' The job card profile (JobCardPrint.Ini, where there is one), read by the job card acknowledgement: a
    ''' Windows print with the company's name and address in Times New Roman.
    ''' </summary>
    Public Sub Get_JobCard_Print_Config()
        Try
            With JobCard_Print_Ini
                .Profile_Id = 1
                .CompName_Height = 24 : .CompName_Font_Name = "Times New Roman" : .CompName_Font_Size = 12 : .CompName_Font_Bold = 1
                .CompAddr1_Height = 15 : .CompAddr1_Font_Name = "Times New Roman" : .CompAddr1_Font_Size = 9
                .CompAddr2_Height = 15 : .CompAddr2_Font_Name = "Times New Roman" : .CompAddr2_Font_Size = 9
            End With
            Assign_Print_Config(JobCard_Print_Ini, MyappPath & "\JobCardPrint.Ini")
        Catch Ex As Exception
            ShowErrorMsg("ModConnect", "Get_JobCard_Print_Config", Ex, "", vbCritical)
        End Try
    End Sub
#End Region

End Module
