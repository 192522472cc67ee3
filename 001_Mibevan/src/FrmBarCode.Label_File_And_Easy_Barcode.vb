' Builds barcode labels for the items in the form's grid. A line's short code comes from
' Mast_iBarCode, kept per item and rate, and a number can be turned into letters through a
' caller-supplied key. For DOS-mode printing, Get_Bar_Design first reads a design file into
' Bar_Design_Ini through reflection. Create_Bar_Print_File then copies the form's BarcdPrint_ and
' ArrBarcdPrint_ fields into the template's placeholders and writes Sticker.prn, so those fields
' must be filled before it runs. Button1_Click instead prints a preview through Cls_Print, setting
' the company details before the print call.
Imports RawPrint

Partial Public Class FrmBarCode
    Inherits System.Windows.Forms.Form

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim proc_print As New Cls_Print
        proc_print.Print_CompName = InstComp_Name
        proc_print.Print_CompAddr1 = InstComp_Address_Print
        proc_print.Print_CompAddr = InstComp_Address
        proc_print.Print_CompPlace = InstComp_Place
        proc_print.Print_CompCity = InstComp_City
        proc_print.Print_CompPin = InstComp_Pin
        proc_print.Print_CompPhone = InstComp_Phone
        proc_print.Print_CompTin = InstComp_Tin
        proc_print.Print_CompTitle = Sales_Print_Ini.CompTitle
        proc_print.Print_Job_Id = Sales_Print_Ini.Profile_Id
        ' A fixed reference 1 with duplicate and preview on, and DOS mode off, sends this through
        ' the Windows print path rather than the sticker file.
        proc_print.Print_RefNo = 1
        proc_print.Print_Duplicate = True
        proc_print.Print_Preview = True
        proc_print.DosMode_Print = False
        proc_print.Print_BarCode(10)
    End Sub

    Public Function Convert_Aplha_Numeric(ByVal Aplha_Chr As String, ByVal Value As String)
        Dim Num_String As String = ""
        Dim Letter_N As String
        Dim Cnt_I As Integer

        ' Val gives a Double, so Math.Round uses banker's rounding here: "12.5" becomes 12 while
        ' "12.6" becomes 13.
        Num_String = CStr(Math.Round(Val(Value), 0))

        For Cnt_I = 1 To Len(Num_String)

            Letter_N = Mid$(Num_String, Cnt_I, 1)

            If IsNumeric(Letter_N) Then
                If Trim(Letter_N) = "0" Then
                    ' Each Replace changes every copy of the digit at once, so later positions
                    ' already hold letters and IsNumeric skips them; a zero takes the tenth
                    ' character of the key.
                    Num_String = Replace$(Num_String, Letter_N, Mid$(Aplha_Chr, 10, 1))
                Else
                    ' With key "ABCDEFGHIJ", 13 gives "1"→"A" then "3"→"C", returning "AC".
                    Num_String = Replace$(Num_String, Letter_N, Mid$(Aplha_Chr, CInt(Val(Letter_N)), 1))
                End If
            End If
        Next
        Return Num_String
    End Function

#Region "Label file and easy barcode"
    ''' <summary>The supplier's invoice number and date printed on the labels.</summary>
    Private Txt_InvNo As New ZendeNo.Bp_TextBox
    Private Dtp_InvDt As New DateTimePicker

    ''' <summary>
    ''' The sticker file of the DOS mode: the mapping file (BarcodeCfg) with each &lt;&lt;X&gt;&gt;
    ''' replaced by the label's BarcdPrint_X, and each &lt;&lt;XN&gt;&gt; by ArrBarcdPrint_X(N), the
    ''' N-th sticker of the row; written to Sticker.prn beside the program.
    ''' </summary>
    Private Sub Create_Bar_Print_File()
        Try
            Dim Text As String = IO.File.ReadAllText(BarcodeCfg)
            For Each Fld As Reflection.FieldInfo In Me.GetType.GetFields(Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic)
                ' Placeholders match case-insensitively; "& """ turns a Nothing value into an
                ' empty string.
                If Fld.Name.StartsWith("ArrBarcdPrint_") AndAlso Fld.GetValue(Me) IsNot Nothing Then
                    Dim Values As String() = Fld.GetValue(Me)
                    ' Going from the highest index down replaces <<X10>> before <<X1>>, which
                    ' would otherwise match its first characters; index 0 is never used.
                    For N As Integer = Values.Length - 1 To 1 Step -1
                        ' Mid from 15 drops the 14-character "ArrBarcdPrint_" prefix; Mid from 12
                        ' below drops "BarcdPrint_".
                        Text = Replace(Text, "<<" & Mid(Fld.Name, 15) & N & ">>", Values(N) & "", , , CompareMethod.Text)
                    Next
                ElseIf Fld.Name.StartsWith("BarcdPrint_") AndAlso Fld.FieldType Is GetType(String) Then
                    Text = Replace(Text, "<<" & Mid(Fld.Name, 12) & ">>", Fld.GetValue(Me) & "", , , CompareMethod.Text)
                End If
            Next
            StickerFileName = MyAppPath & "\Sticker.prn"
            IO.File.WriteAllText(StickerFileName, Text)
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Create_Bar_Print_File", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' Loads the chosen label design into Bar_Design_Ini from its design file (BarDesign.ini style,
    ''' beside the program): "Sticker_Width=..." sets BarDesign_Sticker_Width, and "NetCost_Top=..."
    ''' the Top slot of BarDesign_NetCost (_Value is the Caption slot, _Align the Alignment slot).
    ''' </summary>
    Private Sub Get_Bar_Design(ByVal Design_File As String)
        Try
            ' A blank design name falls back to BarDesign.ini, and a missing file leaves
            ' Bar_Design_Ini as it was.
            Dim File_Name As String = MyAppPath & "\" & If(Trim(Design_File & "") = "", "BarDesign.ini", Design_File)
            If Not IO.File.Exists(File_Name) Then Exit Sub
            Dim Flags = Reflection.BindingFlags.Instance Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.IgnoreCase
            For Each Line As String In IO.File.ReadAllLines(File_Name)
                Dim Pos As Integer = Line.IndexOf("=")
                ' Lines without "=" or with an empty key are skipped.
                If Pos <= 0 Then Continue For
                Dim Key As String = Trim(Line.Substring(0, Pos)), Value As String = Trim(Line.Substring(Pos + 1))
                Dim Prop As Reflection.PropertyInfo = GetType(Cls_BarCodeDesign).GetProperty("BarDesign_" & Key, Flags)
                If Prop IsNot Nothing AndAlso Prop.CanWrite AndAlso Prop.GetIndexParameters.Length = 0 Then
                    ' A Boolean is true for any nonzero number, a String keeps the text, and any
                    ' other type gets Val of the text converted to it.
                    Prop.SetValue(Bar_Design_Ini, If(Prop.PropertyType Is GetType(Boolean), CObj(Val(Value) <> 0), Convert.ChangeType(If(Prop.PropertyType Is GetType(String), Value, CObj(Val(Value))), Prop.PropertyType)))
                    Continue For
                End If
                ' Keys with no plain property are split at the last underscore: "NetCost_Top"
                ' names slot "Top" on BarDesign_NetCost.
                Pos = Key.LastIndexOf("_")
                If Pos <= 0 Then Continue For
                Dim Slot_Name As String = Key.Substring(Pos + 1)
                Slot_Name = If(Slot_Name.ToUpper = "VALUE", "Caption", If(Slot_Name.ToUpper = "ALIGN", "Alignment", Slot_Name))
                Dim Slot As Reflection.PropertyInfo = GetType(Cls_BarCodeDesign).GetProperty(Slot_Name, Flags)
                Prop = GetType(Cls_BarCodeDesign).GetProperty("BarDesign_" & Key.Substring(0, Pos), Flags)
                If Slot Is Nothing OrElse Prop Is Nothing OrElse Prop.GetIndexParameters.Length <> 1 Then Continue For
                ' The index passed is the current value of the slot property on Bar_Design_Ini
                ' itself, and the text is stored unconverted.
                Prop.SetValue(Bar_Design_Ini, Value, New Object() {Slot.GetValue(Bar_Design_Ini)})
            Next
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Get_Bar_Design", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' The short barcode of a line: "ZZ" and the number Mast_iBarCode keeps for its item at its rate,
    ''' a new number when the item has none at that rate (the scan reads it back, Check_iBarCode).
    ''' </summary>
    Private Function get_Easy_barcode(ByVal Row As Integer) As String
        Dim Item_Code As Long = Val(Bp_Item("Code", Row).Value & ""), Selling As Double = Val(Bp_Item("Rate", Row).Value & "")
        ' The match needs the exact item code and rate, so the same item at another rate gets its
        ' own number.
        Dim Value As Object = Con.GetValue_Params("Select ibar_barcode_value From Mast_iBarCode where ibar_Item_Code = @P0 and ibar_Selling = @P1", Item_Code, Selling)
        If Value Is Nothing OrElse IsDBNull(Value) Then
            ' The new number is one above the largest stored, starting at 1 on an empty table;
            ' batch codes are stored as 0.
            Value = Val(Con.GetValue("Select isnull(max(ibar_barcode_value), 0) + 1 From Mast_iBarCode") & "")
            Con.Execute_Params("Insert into Mast_iBarCode (ibar_barcode_value, ibar_Item_Code, ibar_Selling, ibar_Batch_Code, ibar_BatchDtl_Code) values (@P0, @P1, @P2, 0, 0)", Value, Item_Code, Selling)
        End If
        ' Stored number 42 returns "ZZ42".
        Return "ZZ" & Format(Val(Value & ""), "#0")
    End Function
#End Region
End Class
