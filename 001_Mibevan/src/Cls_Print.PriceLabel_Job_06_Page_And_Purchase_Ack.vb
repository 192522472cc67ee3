' Draws purchase price labels two to a row on printed pages and prints or emails purchase
' acknowledgements for the partial class Cls_Print. The PrintPage handler reads label rows from
' Prop_Price_Lable_Dv and layout switches from PriceLabel_Print_Ini. It resumes each page at
' More_Page_Sno and stores where to continue before asking for another page. The acknowledgement
' entry point loads its rows into the shared DataViews Dv_Dtl, Dv_Cust, Dv_Outlet and Dv_Add_Ded,
' then hands off to a DOS or Windows print job. The two query helpers rebuild named tables in
' con_DataSet, which the print jobs read afterwards.
Option Strict Off
Option Explicit On

Imports System.Data.SqlClient
Imports System.Drawing
Imports CButtonLib
Imports System.Windows.Forms
Imports System.Drawing.Printing
Imports Microsoft.Office.Interop
Imports System.Data
Imports C1.C1Excel
Imports C1.Win.C1Command
Imports VB = Microsoft.VisualBasic

Partial Public Class Cls_Print



    ''' <summary>
    ''' PrintPage handler that lays out one page of labels: even rows go in the left half and odd
    ''' rows in the right half at the same height. It draws rows until a completed left/right pair
    ''' reaches the bottom limit, then sets HasMorePages and exits. The next call resumes from
    ''' More_Page_Sno.
    ''' </summary>
    Private Sub Print_PrintPage_Purchase_PriceLabel_WinPrint_Job_06(ByVal sender As Object, ByVal e As PrintPageEventArgs)
        Dim Landscape_Mode As Boolean

        ' Orientation decides whether the page limit comes from the paper height or from the
        ' margin height.
        Landscape_Mode = CType(sender, PrintDocument).DefaultPageSettings.Landscape
        Dim Itemcode, Itemname, Itemid As String
        Dim Item_Code, Item_Name, Item_Id, Item_Eancode As String

        Dim Eanfind As Integer
        Dim CompanyName, Print_Current_Date, Print_Current_Time As String
        Dim StringCount As Integer

        Dim Print_Pricelable_Mrp_As_Selling, Print_Pricelable_Selling, Print_PriceLable_Itemcode As Integer
        Dim Print_PriceLable_CrossMrp As Integer

        Dim Item_Selling As Double
        Dim Item_MRP As Double
        Dim Item_Cross_MRP As Double
        Dim Item_Name_1, Item_Name_2 As String


        Dim Finding_Id, Finding_Prop, Finding_Prop1, Finding_S1, Finding_F1 As Long
        Dim Finding_NeetWeight, Finding_Nai, Finding_Ratio As Double

        Dim Find_Dist_Code As Long

        Dim Margin As Integer
        Dim Report_Width, Uom_X, Uom_Y, Findrow As Integer
        Dim X_1 As Integer = 0
        Dim Y_1 As Integer = 0
        Dim My_Font_Name As String = "Verdana"
        Dim Height As Integer = 30
        Dim Page_Width As Integer
        Dim Total_Page_All As Integer

        Dim stringformat As New StringFormat
        Dim stringformatTop As New StringFormat
        Dim stringformat_center As New StringFormat
        Dim Report_Width_font As System.Drawing.Font

        Dim ItemCode_Rectangle As New Rectangle
        ItemCode_Rectangle = New Rectangle
        Dim Font_Cross_Pen As New System.Drawing.Pen(System.Drawing.Color.Gray, 1)

        Dim Itemlabel_HeaderRectangle As New Rectangle
        Itemlabel_HeaderRectangle = New Rectangle
        'item code value
        Dim Itemlabel_CodeRectangle As New Rectangle
        Itemlabel_CodeRectangle = New Rectangle
        Dim Itemlabel_MrpHeaderRectangle As New Rectangle
        Itemlabel_MrpHeaderRectangle = New Rectangle
        Dim Itemlabel_MrpValueRectangle As New Rectangle
        Itemlabel_MrpValueRectangle = New Rectangle
        Dim Itemlabel_MrpHeader1joinRectangle As New Rectangle
        Itemlabel_MrpHeader1joinRectangle = New Rectangle
        Dim Itemlabel_MrpValue1joinRectangle As New Rectangle
        Itemlabel_MrpValue1joinRectangle = New Rectangle
        Dim Itemlabel_Mrp2ndHeaderRectangle As New Rectangle
        Itemlabel_Mrp2ndHeaderRectangle = New Rectangle
        Dim Itemlabel_Mrp2Rectangle As New Rectangle
        Itemlabel_Mrp2Rectangle = New Rectangle
        Dim Itemlabel_Mrp3Rectangle As New Rectangle
        Itemlabel_Mrp3Rectangle = New Rectangle
        Dim Message_1 As String
        Dim Message_2 As String
        Dim Message_3 As String
        Dim Message_Header_Height As Integer = 30
        Message_1 = PriceLabel_Print_Ini.Message_1
        Message_2 = PriceLabel_Print_Ini.Message_2
        Message_3 = PriceLabel_Print_Ini.Message_3

        ' On A4 cut sheets this factor is 0.5, so the usable page size is halved.
        Dim Print_Item_Font_Size As Double = 1
        If Prop_Print_A4Cut_Sheet = True Then Print_Item_Font_Size = 0.5

        Print_Pricelable_Mrp_As_Selling = PriceLabel_Print_Ini.Print_Pricelable_Mrp_As_Selling
        Print_Pricelable_Selling = PriceLabel_Print_Ini.Print_Pricelable_Selling
        Print_PriceLable_Itemcode = PriceLabel_Print_Ini.Print_PriceLable_Itemcode
        Print_PriceLable_CrossMrp = PriceLabel_Print_Ini.Print_PriceLable_CrossMrp

        Page_Width = e.MarginBounds.Width

        ' Report_Width is the vertical limit of the label area, not a width. In portrait it is the
        ' paper height times the factor, so a 1169-unit paper height on a cut sheet gives about
        ' 584.
        Report_Width = CType(sender, PrintDocument).DefaultPageSettings.PaperSize.Height * Print_Item_Font_Size
        ' In landscape the factor scales the page width, and the margin height becomes the
        ' vertical limit without scaling.
        If Landscape_Mode = True Then
            Page_Width = e.MarginBounds.Width * Print_Item_Font_Size
            Report_Width = e.MarginBounds.Height
        End If
        Dim X As Integer
        Dim Row As Integer
        X_1 = 0
        Dim column_count As Integer

        stringformat.Alignment = StringAlignment.Near
        stringformat.LineAlignment = StringAlignment.Center

        stringformatTop.Alignment = StringAlignment.Far
        stringformatTop.LineAlignment = StringAlignment.Center

        stringformat_center.Alignment = StringAlignment.Center
        stringformat_center.LineAlignment = StringAlignment.Center

        Try
            Item_Code = ""
            X_1 = 0
            Y_1 = 10
            StringCount = 0
            Report_Width_font = New System.Drawing.Font(My_Font_Name, 14, FontStyle.Regular)

            ' X is both the position of the centre divider and the horizontal offset of the
            ' right-hand column. It is also the basis for each column's rectangle widths.
            X = Page_Width / 2
            ' A top rule at Y 10 and a centre divider that runs down to the vertical limit mark
            ' out the two columns.
            e.Graphics.DrawLine(Pens.Gray, X_1, Y_1, Page_Width, Y_1)
            e.Graphics.DrawLine(Pens.Gray, X, Y_1, X, Report_Width)

            ' The first label starts 40 below the top rule, at Y 50.
            Y_1 = Y_1 + 40

            ' Each call resumes at More_Page_Sno, so rows already printed on earlier pages are
            ' skipped.
            For Row = More_Page_Sno To Prop_Price_Lable_Dv.Count - 1
                ' A 30-unit gap goes before each new pair of labels, except before the first row
                ' of the view.
                If Row Mod 2 = 0 And Row <> 0 Then
                    Y_1 = Y_1 + 30
                End If

                ' Even rows build the left label. Its rectangles are kept so the following odd row
                ' can line up with them.
                If Row Mod 2 = 0 Then

                    '############ new  
                    If Print_PriceLable_Itemcode = 1 Then
                        ' With item codes on, a 120-wide code box starts the label, and the header
                        ' box to its right later receives the item id.
                        Itemlabel_CodeRectangle = New Rectangle(X_1, Y_1, 120, Height)
                        Itemlabel_HeaderRectangle = New Rectangle(Itemlabel_CodeRectangle.Left + Itemlabel_CodeRectangle.Width, Y_1, X / 2, Height)
                    End If
                    ' The item name box spans nearly the full column, X minus 20, and is 50 high.
                    ' Y then moves down 45, to just below it.
                    Itemlabel_MrpValue1joinRectangle = New Rectangle(X_1, Y_1, X - 20, Height + 20)
                    Y_1 = Y_1 + Height + 15

                    '############## Mrp

                    Itemlabel_MrpHeader1joinRectangle = New Rectangle(X_1, Y_1, X / 2, Height)
                    Y_1 = Y_1 + Height
                    Itemlabel_MrpValueRectangle = New Rectangle(X_1, Y_1, Itemlabel_HeaderRectangle.Width, Height)
                    Y_1 = Y_1 + Height
                    If Print_Pricelable_Selling = 1 Then
                        Report_Width_font = New System.Drawing.Font(My_Font_Name, 18, FontStyle.Bold)
                    Else
                        Report_Width_font = New System.Drawing.Font(My_Font_Name, 24, FontStyle.Bold)
                    End If
                    ' Each caption is right-aligned in the left half of the column so it sits
                    ' against its value. The value box is the next rectangle to the right, with
                    ' the same width and top.
                    e.Graphics.DrawString(Message_1 & " :", Report_Width_font, Brushes.Black, Itemlabel_MrpHeader1joinRectangle, stringformatTop)
                    Itemlabel_Mrp2ndHeaderRectangle = New Rectangle(Itemlabel_MrpHeader1joinRectangle.Left + Itemlabel_MrpHeader1joinRectangle.Width, Itemlabel_MrpHeader1joinRectangle.Top, Itemlabel_MrpHeader1joinRectangle.Width, Height)

                    ' With the selling option on, two more caption lines follow, 30 apart. For a
                    ' label starting at Y 50, Message_1 is at 95, Message_2 at 125 and Message_3
                    ' at 155.
                    If Print_Pricelable_Selling = 1 Then
                        Report_Width_font = New System.Drawing.Font(My_Font_Name, 18, FontStyle.Bold)
                        Itemlabel_MrpHeader1joinRectangle = New Rectangle(Itemlabel_MrpHeader1joinRectangle.Left, Itemlabel_MrpHeader1joinRectangle.Top + Height, Itemlabel_MrpHeader1joinRectangle.Width, Height)
                        e.Graphics.DrawString(Message_2 & " :", Report_Width_font, Brushes.Black, Itemlabel_MrpHeader1joinRectangle, stringformatTop)
                        Itemlabel_Mrp2Rectangle = New Rectangle(Itemlabel_MrpHeader1joinRectangle.Left + Itemlabel_MrpHeader1joinRectangle.Width, Itemlabel_MrpHeader1joinRectangle.Top, Itemlabel_MrpHeader1joinRectangle.Width, Height)

                        Report_Width_font = New System.Drawing.Font(My_Font_Name, 17, FontStyle.Bold)
                        Itemlabel_MrpHeader1joinRectangle = New Rectangle(Itemlabel_MrpHeader1joinRectangle.Left, Itemlabel_MrpHeader1joinRectangle.Top + Height, Itemlabel_MrpHeader1joinRectangle.Width, Height)
                        e.Graphics.DrawString(Message_3 & " :", Report_Width_font, Brushes.Black, Itemlabel_MrpHeader1joinRectangle, stringformatTop)
                        Itemlabel_Mrp3Rectangle = New Rectangle(Itemlabel_MrpHeader1joinRectangle.Left + Itemlabel_MrpHeader1joinRectangle.Width, Itemlabel_MrpHeader1joinRectangle.Top, Itemlabel_MrpHeader1joinRectangle.Width, Height)
                    End If

                ElseIf Row Mod 2 = 1 Then
                    '############ new  
                    If Print_PriceLable_Itemcode = 1 Then
                        ' An odd row moves Y back up to the top of the left label just built, so
                        ' both labels of a pair start at the same height.
                        Y_1 = Itemlabel_HeaderRectangle.Top
                        Itemlabel_CodeRectangle = New Rectangle(X_1 + X, Y_1, 120, Height)
                        Itemlabel_HeaderRectangle = New Rectangle(Itemlabel_CodeRectangle.Left + Itemlabel_CodeRectangle.Width, Y_1, X / 2, Height)
                    Else
                        ' Without item codes the header rectangle is not rebuilt, so the name box
                        ' top is used as the anchor instead.
                        Y_1 = Itemlabel_MrpValue1joinRectangle.Top
                    End If

                    ' This name box is 45 high and the step below is 40, so right-column captions
                    ' sit 5 units higher than the left ones.
                    Itemlabel_MrpValue1joinRectangle = New Rectangle(X_1 + X, Y_1, X - 20, Height + 15)
                    Y_1 = Y_1 + Height + 10
                    '############## Mrp

                    Itemlabel_MrpHeader1joinRectangle = New Rectangle(X_1 + X, Y_1, X / 2, Height)
                    Y_1 = Y_1 + Height
                    Itemlabel_MrpValueRectangle = New Rectangle(X_1 + X, Y_1, Itemlabel_HeaderRectangle.Width, Height)
                    If Print_Pricelable_Selling = 1 Then
                        Report_Width_font = New System.Drawing.Font(My_Font_Name, 18, FontStyle.Bold)
                    Else
                        Report_Width_font = New System.Drawing.Font(My_Font_Name, 24, FontStyle.Bold)
                    End If
                    e.Graphics.DrawString(Message_1 & " :", Report_Width_font, Brushes.Black, Itemlabel_MrpHeader1joinRectangle, stringformatTop)
                    Itemlabel_Mrp2ndHeaderRectangle = New Rectangle(Itemlabel_MrpHeader1joinRectangle.Left + Itemlabel_MrpHeader1joinRectangle.Width, Itemlabel_MrpHeader1joinRectangle.Top, Itemlabel_MrpHeader1joinRectangle.Width, Height)

                    If Print_Pricelable_Selling = 1 Then
                        Report_Width_font = New System.Drawing.Font(My_Font_Name, 18, FontStyle.Bold)
                        Itemlabel_MrpHeader1joinRectangle = New Rectangle(Itemlabel_MrpHeader1joinRectangle.Left, Itemlabel_MrpHeader1joinRectangle.Top + Height, Itemlabel_MrpHeader1joinRectangle.Width, Height)
                        e.Graphics.DrawString(Message_2 & " :", Report_Width_font, Brushes.Black, Itemlabel_MrpHeader1joinRectangle, stringformatTop)
                        Itemlabel_Mrp2Rectangle = New Rectangle(Itemlabel_MrpHeader1joinRectangle.Left + Itemlabel_MrpHeader1joinRectangle.Width, Itemlabel_MrpHeader1joinRectangle.Top, Itemlabel_MrpHeader1joinRectangle.Width, Height)

                        Report_Width_font = New System.Drawing.Font(My_Font_Name, 17, FontStyle.Bold)
                        Itemlabel_MrpHeader1joinRectangle = New Rectangle(Itemlabel_MrpHeader1joinRectangle.Left, Itemlabel_MrpHeader1joinRectangle.Top + Height, Itemlabel_MrpHeader1joinRectangle.Width, Height)
                        e.Graphics.DrawString(Message_3 & " :", Report_Width_font, Brushes.Black, Itemlabel_MrpHeader1joinRectangle, stringformatTop)
                        Itemlabel_Mrp3Rectangle = New Rectangle(Itemlabel_MrpHeader1joinRectangle.Left + Itemlabel_MrpHeader1joinRectangle.Width, Itemlabel_MrpHeader1joinRectangle.Top, Itemlabel_MrpHeader1joinRectangle.Width, Height)
                    End If

                End If

                ' Val turns the code text into a number and yields 0 when the text is empty or not
                ' numeric.
                Finding_Id = Val(Prop_Price_Lable_Dv(Row).Item("Item_Code").ToString & "")
                Findrow = Dv_Item.Find(Finding_Id)

                Item_Name = Prop_Price_Lable_Dv(Row).Item("Item_Name").ToString & ""
                Item_Id = Prop_Price_Lable_Dv(Row).Item("Item_Id").ToString & ""
                Item_MRP = Val(Prop_Price_Lable_Dv(Row).Item("Item_MRP").ToString & "")
                Item_Selling = Val(Prop_Price_Lable_Dv(Row).Item("Item_Selling").ToString & "")

                ' This is the MRP minus the selling price, taken straight from the row. For MRP
                ' 120 and selling 100 it gives 20, which is printed in the third value box.
                Item_Cross_MRP = Val(Prop_Price_Lable_Dv(Row).Item("Item_Mrp") - Prop_Price_Lable_Dv(Row).Item("Item_selling"))
                '#########################
                'Write The Item print 
                '#########################
                Eanfind = Dv_Ean.Find(Finding_Id)
                ' The EAN code is only read when the lookup returns an index above 0.
                If Eanfind > 0 Then Item_Eancode = Dv_Ean(Eanfind).Item("Item_Eancode").ToString & ""

                If Print_PriceLable_Itemcode = 1 Then
                    ' The item id uses whichever value font was set last while building the
                    ' label's captions.
                    e.Graphics.DrawString(Item_Id, Report_Width_font, Brushes.Black, Itemlabel_HeaderRectangle, stringformat)
                End If

                ' The name is centred both ways in its box at 16 bold through Draw_With_Temp_Font.
                Draw_With_Temp_Font(e.Graphics, Item_Name, New System.Drawing.Font(My_Font_Name, 16, FontStyle.Bold), Brushes.Black, Itemlabel_MrpValue1joinRectangle, stringformat_center)
                If Print_Pricelable_Selling = 1 Then
                    Report_Width_font = New System.Drawing.Font(My_Font_Name, 17, FontStyle.Bold)
                Else
                    Report_Width_font = New System.Drawing.Font(My_Font_Name, 18, FontStyle.Bold)
                End If
                ' The first value box shows the MRP when the MRP-as-selling option is 1; otherwise
                ' it shows the selling price.
                If Print_Pricelable_Mrp_As_Selling = 1 Then
                    e.Graphics.DrawString(Format(Item_MRP, Format_AmtWithPaise), Report_Width_font, Brushes.Black, Itemlabel_Mrp2ndHeaderRectangle, stringformat)
                Else
                    e.Graphics.DrawString(Format(Item_Selling, Format_AmtWithPaise), Report_Width_font, Brushes.Black, Itemlabel_Mrp2ndHeaderRectangle, stringformat)
                End If

                ' Y moves to 50 below the first value line. With the selling option on, it moves
                ' below the third line instead, so the separator clears all three.
                Y_1 = Itemlabel_Mrp2ndHeaderRectangle.Top + Height + 20
                If Print_Pricelable_Selling = 1 Then
                    ' The selling price goes beside Message_2, and the MRP-minus-selling amount
                    ' goes beside Message_3 in a larger 22 bold.
                    Draw_With_Temp_Font(e.Graphics, Format(Item_Selling, Format_AmtWithPaise), New System.Drawing.Font(My_Font_Name, 18, FontStyle.Bold), Brushes.Black, Itemlabel_Mrp2Rectangle, stringformat)
                    Draw_With_Temp_Font(e.Graphics, Format(Item_Cross_MRP, Format_AmtWithPaise), New System.Drawing.Font(My_Font_Name, 22, FontStyle.Bold), Brushes.Black, Itemlabel_Mrp3Rectangle, stringformat)
                    Y_1 = Itemlabel_Mrp3Rectangle.Top + Height + 20
                End If

                '############################## Cross Mark
                If Print_PriceLable_CrossMrp = 1 Then
                    ' Two diagonals across the first value box form an X through the printed
                    ' price. They stop 50 short of the box's right edge.
                    e.Graphics.DrawLine(Font_Cross_Pen, Itemlabel_Mrp2ndHeaderRectangle.Left, Itemlabel_Mrp2ndHeaderRectangle.Top, Itemlabel_Mrp2ndHeaderRectangle.Left + Itemlabel_Mrp2ndHeaderRectangle.Width - 50, Itemlabel_Mrp2ndHeaderRectangle.Top + Height)
                    e.Graphics.DrawLine(Font_Cross_Pen, Itemlabel_Mrp2ndHeaderRectangle.Left, Itemlabel_Mrp2ndHeaderRectangle.Top + Height, Itemlabel_Mrp2ndHeaderRectangle.Left + Itemlabel_Mrp2ndHeaderRectangle.Width - 50, Itemlabel_Mrp2ndHeaderRectangle.Top)
                End If

                ' A full-width rule under each right-hand label separates one pair from the next.
                If Row Mod 2 = 1 And Row <> 0 Then
                    e.Graphics.DrawLine(Pens.Gray, X_1, Y_1, Page_Width, Y_1)
                    'line
                End If

                ' The page-break test runs only after a right-hand label, so a pair is never split
                ' across pages. It fires once Y is within 60 of the vertical limit.
                If Y_1 >= Report_Width - (Height * 2) And Row Mod 2 = 1 Then
                    Y_1 = Report_Width - (Height * 2)
                    ItemCode_Rectangle = New Rectangle(X_1, Y_1, Page_Width, Height)
                    e.HasMorePages = True
                    More_Page_CurRow = Row
                    ' More_Page_Sno marks the row where the next page starts. Exiting here keeps
                    ' HasMorePages True so the printer calls the handler again.
                    More_Page_Sno = Row + 1
                    Exit Sub
                End If

            Next

            ' When the loop runs to the end, Row is one past the last label. Unless it is below
            ' Dv_Dtl.Count minus 1, the current-row marker resets to 0 and printing stops.
            More_Page_CurRow = Row
            If Row < Dv_Dtl.Count - 1 Then
            Else
                More_Page_CurRow = 0
                e.HasMorePages = False
            End If


            ' PC_Height records how far down the page the drawing reached, one line height below
            ' the last Y.
            PC_Height = Y_1 + Height

        Catch ex As Exception
            ' Any drawing or data error is reported through ShowErrorMsg, and the page ends
            ' without setting HasMorePages.
            ShowErrorMsg("Printing", "Print_Purchase_PriceLable_Job_6", ex, "", MsgBoxStyle.Critical)
        Finally
        End Try

    End Sub
    ''' <summary>
    ''' Prints the acknowledgement named by Prop_Print_RefNo. It loads the detail rows and related
    ''' distributor, outlet and add/deduct data, prints through the selected DOS or Windows job, and
    ''' can email saved bill files to the distributor.
    ''' </summary>
    Public Sub Print_Purchase_Acknowledgement()

        ' All header values used below are read from the first detail row.
        Dv_Dtl = Get_Purchase_Acknowledgement_Print_Dtl_Dv()

        ' With no detail rows nothing is printed or emailed.
        If Dv_Dtl.Count = 0 Then
            Exit Sub
        End If

        ' Distributor data is looked up from the first row's distributor code.
        Dv_Cust = Get_Dist_Master_Print_Dv(Val(Dv_Dtl(0).Item("PurAck_Dist_Code").ToString))
        Dv_Outlet = Get_Outlet_Details_Dv()

        ' Add/deduct rows are loaded only when the acknowledgement is linked to a purchase number
        ' above 0.
        If Val(Dv_Dtl(0).Item("PurAck_Purc_No") & "") > 0 Then Dv_Add_Ded = Get_PurChase_Print_Add_Ded_Dv(Val(Dv_Dtl(0).Item("PurAck_Purc_No") & ""))

        ' In DOS mode both job choices run the same job 01 routine.
        If Prop_DosMode_Print = True Then

            If Prop_Print_Job_Id = 1 Then
                Call Purchase_Acknowledgement_DosPrint_Job_01()
            Else
                Call Purchase_Acknowledgement_DosPrint_Job_01()
            End If
        Else
            ' With email enabled, the distributor's email settings are fetched with code 55. The
            ' reference number is kept as the document number that names the saved bill files.
            If Prop_Print_Email_Status > 0 Then
                Call Get_Email_Status(55, Dv_Dtl(0).Item("PurAck_Dist_Code") & "")
                Save_Print_DocNo = Dv_Dtl(0).Item("PurAck_Ref_No") & ""
            End If
            ' For each Windows job, printing goes through Check_Print_Email. Preview builds a
            ' second, fresh document for the dialog and disposes the dialog after it closes.
            If Prop_Print_Job_Id = 1 Then
                Dim Pc As Printing.PrintDocument
                Pc = Purchase_Acknowledgement_WinPrint_Job_01()
                If Prop_Preview = False Then
                    Call Check_Print_Email(Pc)
                Else
                    Dim Pv As New PrintPreviewDialog
                    Pv.Document = Purchase_Acknowledgement_WinPrint_Job_01()
                    Pv.WindowState = FormWindowState.Maximized
                    Pv.ShowDialog()
                    Pv.Dispose()
                End If

            ElseIf Prop_Print_Job_Id = 2 Then

                ' Job 02 loads the linked purchase details into Dv_DelivDtl before building its
                ' document, then prints a vendor slip as a second document.
                Dv_DelivDtl = Purchase_Acknowledgement_Purchase_Detail_Print_DataView()
                Dim Pc As Printing.PrintDocument
                Pc = Purchase_Acknowledgement_WinPrint_Job_02()
                If Prop_Preview = False Then
                    Call Check_Print_Email(Pc)
                Else
                    Dim Pv As New PrintPreviewDialog
                    Pv.Document = Purchase_Acknowledgement_WinPrint_Job_02()
                    Pv.WindowState = FormWindowState.Maximized
                    Pv.ShowDialog()
                    Pv.Dispose()
                End If

                Dim pb As Printing.PrintDocument
                pb = Purchase_Acknowledgement_WinPrint_Vendorslip()
                If Prop_Preview = False Then
                    Call Check_Print_Email(pb)
                Else
                    Dim Pv As New PrintPreviewDialog
                    Pv.Document = Purchase_Acknowledgement_WinPrint_Vendorslip()
                    Pv.WindowState = FormWindowState.Maximized
                    Pv.ShowDialog()
                    Pv.Dispose()
                End If

            Else
                Dim Pc As Printing.PrintDocument
                Pc = Purchase_Acknowledgement_WinPrint_Job_01()
                If Prop_Preview = False Then
                    Call Check_Print_Email(Pc)
                Else
                    Dim Pv As New PrintPreviewDialog
                    Pv.Document = Purchase_Acknowledgement_WinPrint_Job_01()
                    Pv.WindowState = FormWindowState.Maximized
                    Pv.ShowDialog()
                    Pv.Dispose()
                End If

            End If

            ' The pages of this document that the export print saved in Save_Print_Path are attached.
            ' If the folder does not exist the list stays empty and the email is still sent with
            ' no attachment.
            If Prop_Print_Email_Status > 0 Then
                ' Only files named BILL_, then the document number, then an underscore are
                ' attached. A blank document number therefore matches any file starting with
                ' BILL__.
                Dim PdfFiles As New ArrayList
                If IO.Directory.Exists(Save_Print_Path) Then
                    DirInfo = New IO.DirectoryInfo(Save_Print_Path)
                    DirFileInfo = DirInfo.GetFiles("BILL_" & Save_Print_DocNo & "_*")
                    For Each DirFileListInfo In DirFileInfo
                        PdfFiles.Add(DirFileListInfo.FullName)
                    Next
                End If

                ' A flash message stays up while sending. It is closed and disposed on both
                ' success and failure before the confirmation appears.
                Dim frmB As New ZendeNo.Bp_Message_Box
                Try
                    frmB.Show_Flash_Msg("Sending email to " & Dist_Email_Id & vbCr & vbCr & "Please wait", "Email", MessageBoxIcon.Information)
                    ' The distributor's address, taken from the email settings, is the recipient,
                    ' and the matched file paths are passed as attachments.
                    MyEmail.Send_Email(Email_Host, Email_Port, Email_UserName, Email_Password, Email_Id, Dist_Email_Id, "Purchase Acknowledgement from " & Prop_CompName, "Please find the attachment", PdfFiles, "", "", "")
                    frmB.Exit_Screen(True)
                    frmB.Close()
                    frmB.Dispose()
                    Bp_Confirm("<SIZE=10>Email sent to <B> " & Dist_Email_Id & "</B></SIZE>" & vbCr & vbCr & vbCr & vbCr & "<SIZE=8><COLOR=RED>Please enter to continue</COLOR></SIZE>", "Email", MessageBoxIcon.Information)
                Catch ex As Exception
                    ' A send failure shows the exception message instead of being rethrown, so the
                    ' clean-up below still runs.
                    frmB.Exit_Screen(True)
                    frmB.Close()
                    frmB.Dispose()
                    Bp_Confirm("<SIZE=10><U><B>Error Message :</B></U></SIZE>" & vbLf & vbLf & ex.Message, "Email", MessageBoxIcon.Information)
                End Try
            End If
        End If
        ' The named tables are dropped from the shared data set and the views disposed once
        ' printing or emailing is done.
        con.Remove_DataTable("Purchase_Acknowledgement_Print_Dtl", False)
        con.Remove_DataTable("MastDist_Print", False)
        Dv_Dtl.Dispose()
        Dv_Cust.Dispose()
    End Sub
    ''' <summary>
    ''' Reloads all detail columns for the acknowledgement number into the named table and returns
    ''' an unfiltered, unsorted view of its current rows.
    ''' </summary>
    Private Function Get_Purchase_Acknowledgement_Print_Dtl_Dv() As DataView
        SqlQuery = " Select * from tran_purack_dtl with (nolock)"
        ' Val makes the reference numeric, so a non-numeric Prop_Print_RefNo queries
        ' acknowledgement 0.
        SqlQuery = SqlQuery & " where PurAck_No = " & Val(Prop_Print_RefNo)

        ' The old table is removed first so the fill does not add to rows from an earlier print.
        con.Remove_DataTable("Purchase_Acknowledgement_Print_Dtl", False)
        con.Fill_DataSet(SqlQuery, "Purchase_Acknowledgement_Print_Dtl", False)
        Get_Purchase_Acknowledgement_Print_Dtl_Dv = New DataView(con_DataSet.Tables("Purchase_Acknowledgement_Print_Dtl"), "", "", DataViewRowState.CurrentRows)
    End Function
    ''' <summary>
    ''' Returns acknowledgement rows joined to their purchase header for job 02. Rows without a
    ''' matching purchase are still returned because of the left join.
    ''' </summary>
    Private Function Purchase_Acknowledgement_Purchase_Detail_Print_DataView() As DataView
        SqlQuery = " Select PurAck_No,PurAck_Date,PurAck_Inv_Date,PurAck_inv_No,PurAck_Inv_Amt,tran_purack_dtl.ts as ts,Isnull(Purc_No,0) As Purc_No,"
        ' Isnull defaults give unmatched rows a purchase number and amounts of 0 and an empty
        ' purchase date, so printing can read them without null checks.
        SqlQuery = SqlQuery & " Isnull(Purc_Ref_No,0) As Purc_Ref_No,Isnull(Purc_Date,'') as Purc_Date,Isnull(Purc_Net_Amt,0) As Purc_Net_Amt,Isnull(Purc_Basic_Amt,0) As Purc_Basic_Amt,"
        SqlQuery = SqlQuery & " Isnull(Purc_round_Off_amt,0) As Purc_round_Off_amt,Isnull(Purc_Freight_Amt,0) As Purc_Freight_Amt,Isnull(Purc_Vat_amt,0) As Purc_Vat_amt"
        SqlQuery = SqlQuery & " From tran_purack_dtl with (nolock)"
        SqlQuery = SqlQuery & " Left Join Tran_Purc_Head With (nolock) on Purc_No=PurAck_Purc_no"
        SqlQuery = SqlQuery & " where PurAck_No = " & Val(Prop_Print_RefNo)

        ' The table is removed and refilled under its own name, separate from the detail table
        ' used by the main view.
        con.Remove_DataTable("Purchase_Acknowledgement_Purchase_Dtl", False)
        con.Fill_DataSet(SqlQuery, "Purchase_Acknowledgement_Purchase_Dtl", False)
        Purchase_Acknowledgement_Purchase_Detail_Print_DataView = New DataView(con_DataSet.Tables("Purchase_Acknowledgement_Purchase_Dtl"), "", "", DataViewRowState.CurrentRows)
    End Function


End Class
