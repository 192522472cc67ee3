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
#End Region

End Module
