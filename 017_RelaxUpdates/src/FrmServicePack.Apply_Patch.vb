' Applies an update package from a Windows form in two modes chosen by Relax_Data_Updates: the
' data mode runs update scripts against the database, while the other replaces executables and
' then writes a long run of keys into the application's ini files. Before any change, the method
' stops on running applications or client connections listed in Dgv, and compares Db_Version with
' Rlx_Base_Version and Rlx_Version through Version_Convert. A backup is taken next, and
' Backup_Taken tells the Catch whether Revert_From_Backup must run. The revert folder is removed
' only after every step has succeeded.
Imports System.Data.SqlClient
Imports System.IO

Partial Public Class FrmServicePack
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The method leaves in three ways. Exit Sub is used when the grid lists something the user
    ''' must close, and leaves the form open. End, after a version check, a failed backup or
    ''' success, ends the program at once, and no later code runs. The Catch also keeps the form
    ''' open. End does not throw, so reaching it inside the Try never enters the Catch.
    ''' </summary>
    Private Sub Apply_Patch()
        ' Stays False until the backup step returns True. The Catch reads it to skip
        ' Revert_From_Backup for failures that happen before there is anything to revert, such as
        ' an exception from Process_Ini or from the version checks.
        Dim Backup_Taken As Boolean = False
        ' Everything from the first check to the final End sits in this one Try. An exception from
        ' any called routine, including File.Copy and every ini write, therefore lands in the same
        ' Catch.
        Try
            ' Progress entries pass True as the third argument. Every WriteToLog in this method
            ' does so except the separator written after completion.
            WriteToLog("Checking Running Application", "", True)
            ' The grid is emptied and hidden first, so any rows present after Process_Ini come
            ' only from this check and not from an earlier run of the method.
            Dgv.RowCount = 0 : Dgv.Visible = False
            ' Any rows that Process_Ini leaves in Dgv under the "Running Application" section stop
            ' the update. The method reads only the row count, so zero rows is the one condition
            ' that lets it go on.
            Process_Ini("Running Application", 0)
            ' With rows present, the grid is raised over the form and the method returns before
            ' any backup, database or file change. The buttons are not touched, because this check
            ' comes before they are disabled.
            If Dgv.RowCount > 0 Then
                Dgv.BringToFront() : Dgv.Visible = True
                ' The first column's header becomes the instruction text, split over two lines by
                ' vbCrLf. The client-connection branch below writes its own text to the same
                ' header, so whichever check ran last decides what the user sees.
                Dgv.Columns(0).HeaderText = "Please close the following application" & vbCrLf & "Press Delete Key to terminate the application"
                ' ClearSelection drops the default current cell, so no listed row appears picked
                ' when the grid is shown.
                Dgv.ClearSelection() : Exit Sub
            End If
            ' These two calls run before any Version_History_Update or writeToLogFile call in this
            ' method, including the ones in the early version exits just below. Keep them ahead of
            ' the first check if the steps are reordered.
            Check_Version_History_Table()
            Create_Patch_Log_Folder()
            ' The version checks run in both modes. Only this progress entry is limited to the
            ' data mode.
            If Relax_Data_Updates Then WriteToLog("Checking version", "", True)
            ' Let D, B and R be the converted database, base and package versions. If D < B, the
            ' run stops here. If D > R, it stops at the next check. If D = R, it stops only in
            ' data mode. Anything else goes on. This check is the lower bound.
            If Version_Convert(Db_Version) < Version_Convert(Rlx_Base_Version) Then
                ' ShowMsg gets the form's Text as its title argument and vbInformation as the
                ' style. The message names both Rlx_Version and Rlx_Base_Version, so the user can
                ' see which package has to come first.
                ShowMsg(Text, "", "Current version : " & Db_Version & vbCrLf & vbCrLf & "Relax Updates " & Rlx_Version & " can only be applied on Relax " & Rlx_Base_Version & " and above." & vbCrLf & vbCrLf & "Please apply the Relax Updates " & Rlx_Base_Version & " to proceed", vbInformation)
                ' The same wording, without line breaks, goes through Version_History_Update
                ' before the program ends, so a refused run still leaves a history entry.
                Version_History_Update("Current version : " & Db_Version & " - Relax Updates " & Rlx_Version & " can only be applied on Relax " & Rlx_Base_Version & " and above.")
                ' Dispose releases the form, then End stops the program. Nothing after this point
                ' runs, including the Catch.
                Me.Dispose() : End
            End If
            ' This is the upper bound. A database already past Rlx_Version is reported as already
            ' applied in both modes, and nothing is uploaded on this path.
            If Version_Convert(Db_Version) > Version_Convert(Rlx_Version) Then
                ShowMsg(Text, "", "Current version : " & Db_Version & vbCrLf & vbCrLf & "Relax Updates " & Rlx_Version & " already applied." & vbCrLf, vbInformation)
                Version_History_Update("Current version : " & Db_Version & " - Relax Updates " & Rlx_Version & " already applied.")
                Me.Dispose() : End
            End If
            ' Equal versions are handled differently by mode. In data mode the package counts as
            ' applied and the run exits. In the other mode control falls through. For example, D =
            ' R with Relax_Data_Updates False passes all three checks and goes on to rewrite
            ' executables and ini keys.
            If Relax_Data_Updates And Version_Convert(Db_Version) = Version_Convert(Rlx_Version) Then
                ShowMsg(Text, "", "Current version : " & Db_Version & vbCrLf & vbCrLf & "Relax Updates " & Rlx_Version & " already applied." & vbCrLf, vbInformation)
                Version_History_Update("Current version : " & Db_Version & " - Relax Updates " & Rlx_Version & " already applied.")
                ' Upload_Updates_2_Server is called here as well as after a successful update, so
                ' an already-current database still reaches it in data mode. An exception from it
                ' goes to the Catch while Backup_Taken is still False, so no revert is attempted.
                Upload_Updates_2_Server() : Me.Dispose() : End
            End If
            If Relax_Data_Updates And Version_Convert(Db_Version) < Version_Convert("9.0.2.3") Then
                WriteToLog("Checking SQL Database size", "", True)
                ' Dispose and End both belong to the single-line If, so the program ends only when
                ' Validate_Sql_Version returns False. True lets control continue to the client
                ' check.
                If Not Validate_Sql_Version() Then Me.Dispose() : End
            End If
            ' On a single-line If, every colon-separated statement depends on the condition, so
            ' Check_Client_Connection also runs only in data mode. This method itself adds no rows
            ' between the two grid checks, so in the other mode the next test sees what the first
            ' check left, which was no rows.
            If Relax_Data_Updates Then WriteToLog("Checking Client Connection", "", True) : Check_Client_Connection()
            ' Rows here are the ones left after Check_Client_Connection. As with running
            ' applications, the method returns before the buttons are disabled and before any
            ' backup, so no change has been made yet.
            If Dgv.RowCount > 0 Then
                Dgv.BringToFront() : Dgv.Visible = True
                ' This header is shorter than the running-application one and carries no
                ' Delete-key line.
                Dgv.Columns(0).HeaderText = "Please close the following client application"
                Dgv.ClearSelection() : Exit Sub
            End If
            ' Both buttons are disabled before the backup so the update cannot be started twice or
            ' cancelled part way. Only a failure (the Catch block) enables them again.
            OK.Enabled = False : Cancel.Enabled = False
            ' The backup is the last step before changes start. If it fails, the log is written
            ' and a history entry added, then End stops the program. The Catch is not entered, so
            ' Revert_From_Backup is never called for a failed backup.
            If Not Take_Backup_2_Revert() Then
                writeToLogFile()
                Version_History_Update("Relax Updates failed - unable to take backup for revert process")
                Me.Dispose() : End
            End If
            ' Set directly after the backup succeeds and before the first change, so any exception
            ' from here on makes the Catch call Revert_From_Backup. Moving this line later would
            ' leave failures in between without a revert. Moving it earlier would ask for a revert
            ' with no backup behind it.
            Backup_Taken = True
            ' The two modes change different things: only the non-data mode calls
            ' Replace_Executables, and it passes 0.
            If Not Relax_Data_Updates Then Replace_Executables(0)
            ' Only the data mode runs the "Update Scripts" section through Process_Ini. It comes
            ' after the backup, so an exception from a script is followed by a revert.
            If Relax_Data_Updates Then Process_Ini("Update Scripts", 0)
            If Relax_Data_Updates And Version_Convert(Db_Version) < Version_Convert("9.0.1.1") And Version_Convert(Rlx_Version) >= Version_Convert("9.0.1.1") Then
                ' These three locals are scoped to this block and reused for both copied files.
                Dim fname, spath, dpath As String
                WriteToLog("Audit Database copied ...", "", True)
                ' Source files come from Supported_Files under App_Path, while targets go to
                ' OrgData under MyAppPath. The two roots are separate variables and need not point
                ' to the same folder.
                spath = App_Path & "\Supported_Files" : dpath = MyAppPath & "\OrgData"
                ' File.Copy with overwrite True replaces an existing file of the same name. A
                ' missing source file or a missing OrgData folder throws instead, which sends
                ' control to the Catch with Backup_Taken True.
                fname = "Mibevan_Audit_dat.mdf" : File.Copy(spath & "\" & fname, dpath & "\" & fname, True)
                ' The log file is copied right after the data file, so both files are in place
                ' before AttachMyDb is given their names.
                fname = "Mibevan_Audit_log.ldf" : File.Copy(spath & "\" & fname, dpath & "\" & fname, True)
                WriteToLog("Audit Database intialized ...", "", True)
                ' AttachMyDb gets the database name and the two file names just copied. A False
                ' result is handled here rather than by an exception.
                If Not AttachMyDb("Mibevan_Audit", "Mibevan_Audit_dat.mdf", "Mibevan_Audit_log.ldf") Then
                    WriteToLog("Audit Database not started", "", True)
                    ShowMsg(Text, "", "Audit Database unable to Start ..." & vbCrLf & vbCrLf & vbCrLf & vbCrLf & "Please contact MibeVan Support Team to proceed", vbInformation)
                    ' Kill ends the current process at once. Neither the Catch, Revert_From_Backup
                    ' nor Remove_Revertpatch_Folder runs after a failed attach, and nothing is
                    ' restored from the backup by this method.
                    System.Diagnostics.Process.GetCurrentProcess().Kill()
                End If
                ' Reached only when AttachMyDb returned True.
                WriteToLog("Audit Database started", "", True)
            End If
            ' Version_Update runs after the mode-specific changes above, so the recorded version
            ' moves only once the scripts or executables have been applied without an exception.
            Version_Update()
            ' The success history entry is written before the ini edits below. An exception in
            ' those edits still reaches the Catch, which then adds a failure entry after this one.
            Version_History_Update("Relax Updates applied")
            ' In both modes the server upload happens here, before the ini block and before the
            ' revert folder is removed.
            Upload_Updates_2_Server()
            ' Everything from here to the matching End If runs only in the non-data mode. It edits
            ' ConfigVar.ini, BarDesign.ini, BarPrint.ini, PurcPrint.ini, PurcOrdPrint.ini,
            ' PriceLabelPrint.ini, Backup.ini, BillPrint.ini, SalesRetPrint.ini and StoPrint.ini
            ' under MyAppPath.
            If Not Relax_Data_Updates Then
                '--Basic
                Delete_File(MyAppPath & "\Runtime\Trans\Off_Tran_Ref_Number.XML")
                ' Each Update_Print_Ini_Files call passes a file path, one "Key=Value" text, a
                ' second key name or an empty string, and a Boolean. In these first calls the
                ' second key is empty. Later calls name a key written by an earlier call, so the
                ' calls form chains that have to be edited together.
                Update_Print_Ini_Files(MyAppPath & "\ConfigVar.ini", "Delete_LineItem=1", "", False)
                Update_Print_Ini_Files(MyAppPath & "\ConfigVar.ini", "Clear_Bill_Screen=1", "", False)
                Update_Print_Ini_Files(MyAppPath & "\ConfigVar.ini", "Hold_Bill_Max=0", "", False)
                Update_Print_Ini_Files(MyAppPath & "\ConfigVar.ini", "Dist_Item_Lov=1", "", False)
                Update_Print_Ini_Files(MyAppPath & "\ConfigVar.ini", "Loyalty_Discount_Items=0", "", False)
                ' Edit_Qty names Clear_Bill_Screen, written four calls earlier, as its second key,
                ' and LineItem_MaxQty then names Edit_Qty. Renaming one key means changing every
                ' call that names it too.
                Update_Print_Ini_Files(MyAppPath & "\ConfigVar.ini", "Edit_Qty=1", "Clear_Bill_Screen", False)
                ' LineItem_MaxQty gets 100, the only ConfigVar.ini value in this list other than 0
                ' or 1.
                Update_Print_Ini_Files(MyAppPath & "\ConfigVar.ini", "LineItem_MaxQty=100", "Edit_Qty", False)
                Update_Print_Ini_Files(MyAppPath & "\ConfigVar.ini", "MultiCategory_EditProdName=0", "", False)
                Update_Print_Ini_Files(MyAppPath & "\ConfigVar.ini", "SessPrint_AllPendingOut=0", "", False)
                Update_Print_Ini_Files(MyAppPath & "\ConfigVar.ini", "SessPrint_AllPendingDue=0", "", False)
                Update_Print_Ini_Files(MyAppPath & "\ConfigVar.ini", "TaxInvoice=0", "", False)
                Update_Print_Ini_Files(MyAppPath & "\ConfigVar.ini", "Print_U_Have_Saved=1", "", False)
                Update_Print_Ini_Files(MyAppPath & "\ConfigVar.ini", "Crate_by_Qty=0", "", False)
                Update_Print_Ini_Files(MyAppPath & "\ConfigVar.ini", "Print_Sort_Item_Name=1", "", False)
                Update_Print_Ini_Files(MyAppPath & "\ConfigVar.ini", "PrintKot_Sort_Major_Name=1", "", False)
                Update_Print_Ini_Files(MyAppPath & "\ConfigVar.ini", "Show_Tender_N_Sales=1", "", False)
                Update_Print_Ini_Files(MyAppPath & "\ConfigVar.ini", "Focus_Item_SalesMan=0", "", False)
                Update_Print_Ini_Files(MyAppPath & "\ConfigVar.ini", "Variant_Purchase_Screen=0", "", False)
                Update_Print_Ini_Files(MyAppPath & "\ConfigVar.ini", "Touch_Pos=0", "", False)
                ' Focus_Zero_Qty through Set_Qty_ZERO_MtrItems form a chain of four. Each names
                ' the key written just before it, starting from Focus_Item_SalesMan three calls
                ' above.
                Update_Print_Ini_Files(MyAppPath & "\ConfigVar.ini", "Focus_Zero_Qty=0", "Focus_Item_SalesMan", False)
                Update_Print_Ini_Files(MyAppPath & "\ConfigVar.ini", "Focus_Zero_Mtr=0", "Focus_Zero_Qty", False)
                Update_Print_Ini_Files(MyAppPath & "\ConfigVar.ini", "Focus_Qty_Rate_MtrItems=0", "Focus_Zero_Mtr", False)
                Update_Print_Ini_Files(MyAppPath & "\ConfigVar.ini", "Set_Qty_ZERO_MtrItems=0", "Focus_Qty_Rate_MtrItems", False)
                ' Print_Loyalty_Opening names Print_U_Have_Saved, written twelve calls earlier,
                ' and Print_Loyalty then names Print_Loyalty_Opening.
                Update_Print_Ini_Files(MyAppPath & "\ConfigVar.ini", "Print_Loyalty_Opening=1", "Print_U_Have_Saved", False)
                Update_Print_Ini_Files(MyAppPath & "\ConfigVar.ini", "Print_Loyalty=1", "Print_Loyalty_Opening", False)
                Update_Print_Ini_Files(MyAppPath & "\ConfigVar.ini", "Print_Group_Gst=0", "", False)
                ' Loyalty_PriceLevel_Items closes the ConfigVar.ini list and names
                ' Loyalty_Discount_Items, written near its start.
                Update_Print_Ini_Files(MyAppPath & "\ConfigVar.ini", "Loyalty_PriceLevel_Items=1", "Loyalty_Discount_Items", False)

                '--BarCode
                Update_Print_Ini_Files(MyAppPath & "\BarDesign.ini", "Leading_Zero_Count=0", "Sticker_Width", False)
                ' The BarDesign.ini calls open with a three-key chain. Leading_Zero_Count names
                ' Sticker_Width, a key this method never writes, then Print_Short_Name and
                ' Print_Name_Length follow in turn.
                Update_Print_Ini_Files(MyAppPath & "\BarDesign.ini", "Print_Short_Name=1", "Leading_Zero_Count", False)
                ' Print_Name_Length gets 20. The Image block much further down names this key as
                ' its second argument, so moving or renaming it affects that block too.
                Update_Print_Ini_Files(MyAppPath & "\BarDesign.ini", "Print_Name_Length=20", "Print_Short_Name", False)
                '*Net Cost
                Update_Print_Ini_Files(MyAppPath & "\BarDesign.ini", "NetCost_Print=0", "MRP_Align", True)
                ' From here, BarDesign.ini keys come in blocks. Each opens with a <Name>_Print=0
                ' call passing True, and only _Print=0 keys receive True in this method. Position,
                ' size, font and alignment keys follow, each naming the key before it. The NetCost
                ' block's opener names MRP_Align, which this method never writes.
                Update_Print_Ini_Files(MyAppPath & "\BarDesign.ini", "NetCost_Top=", "NetCost_Print", False)
                ' Position, size and font keys such as this one are written with nothing after the
                ' equals sign. Within a block, only the alignment key gets a value, R.
                Update_Print_Ini_Files(MyAppPath & "\BarDesign.ini", "NetCost_Left=", "NetCost_Top", False)
                Update_Print_Ini_Files(MyAppPath & "\BarDesign.ini", "NetCost_Width=", "NetCost_Left", False)
                Update_Print_Ini_Files(MyAppPath & "\BarDesign.ini", "NetCost_Height=", "NetCost_Width", False)
                Update_Print_Ini_Files(MyAppPath & "\BarDesign.ini", "NetCost_FontName=", "NetCost_Height", False)
                Update_Print_Ini_Files(MyAppPath & "\BarDesign.ini", "NetCost_FontSize=", "NetCost_FontName", False)
                Update_Print_Ini_Files(MyAppPath & "\BarDesign.ini", "NetCost_FontBold=", "NetCost_FontSize", False)
                ' NetCost_Align closes the block and is named later by both the DistId and
                ' WholeSale1 openers as their second key.
                Update_Print_Ini_Files(MyAppPath & "\BarDesign.ini", "NetCost_Align=R", "NetCost_FontBold", False)
                '*ExpiryDateCaption
                Update_Print_Ini_Files(MyAppPath & "\BarDesign.ini", "ExpiryDateCaption_Print=0", "PackedDate_Align", True)
                ' ExpiryDateCaption_Value is the one non-layout key in this block and gets the
                ' text EXP. The block's opener names PackedDate_Align, which this method never
                ' writes.
                Update_Print_Ini_Files(MyAppPath & "\BarDesign.ini", "ExpiryDateCaption_Value=EXP", "ExpiryDateCaption_Print", False)
                Update_Print_Ini_Files(MyAppPath & "\BarDesign.ini", "ExpiryDateCaption_Top=", "ExpiryDateCaption_Value", False)
                Update_Print_Ini_Files(MyAppPath & "\BarDesign.ini", "ExpiryDateCaption_Left=", "ExpiryDateCaption_Top", False)
                Update_Print_Ini_Files(MyAppPath & "\BarDesign.ini", "ExpiryDateCaption_Width=", "ExpiryDateCaption_Left", False)
                Update_Print_Ini_Files(MyAppPath & "\BarDesign.ini", "ExpiryDateCaption_Height=", "ExpiryDateCaption_Width", False)
                Update_Print_Ini_Files(MyAppPath & "\BarDesign.ini", "ExpiryDateCaption_FontName=", "ExpiryDateCaption_Height", False)
                Update_Print_Ini_Files(MyAppPath & "\BarDesign.ini", "ExpiryDateCaption_FontSize=", "ExpiryDateCaption_FontName", False)
                Update_Print_Ini_Files(MyAppPath & "\BarDesign.ini", "ExpiryDateCaption_FontBold=", "ExpiryDateCaption_FontSize", False)
                ' ExpiryDateCaption_Align is named by the ExpiryDate opener that follows and by
                ' the ExpiryDateCaption_RotateText call near the end of the BarDesign.ini list.
                Update_Print_Ini_Files(MyAppPath & "\BarDesign.ini", "ExpiryDateCaption_Align=R", "ExpiryDateCaption_FontBold", False)
                '*ExpiryDate
                Update_Print_Ini_Files(MyAppPath & "\BarDesign.ini", "ExpiryDate_Print=0", "ExpiryDateCaption_Align", True)
                ' The ExpiryDate block repeats the caption layout without a Value key: eight keys
                ' after the opener, ending in ExpiryDate_Align=R.
                Update_Print_Ini_Files(MyAppPath & "\BarDesign.ini", "ExpiryDate_Top=", "ExpiryDate_Print", False)
                Update_Print_Ini_Files(MyAppPath & "\BarDesign.ini", "ExpiryDate_Left=", "ExpiryDate_Top", False)
                Update_Print_Ini_Files(MyAppPath & "\BarDesign.ini", "ExpiryDate_Width=", "ExpiryDate_Left", False)
                Update_Print_Ini_Files(MyAppPath & "\BarDesign.ini", "ExpiryDate_Height=", "ExpiryDate_Width", False)
                Update_Print_Ini_Files(MyAppPath & "\BarDesign.ini", "ExpiryDate_FontName=", "ExpiryDate_Height", False)
                Update_Print_Ini_Files(MyAppPath & "\BarDesign.ini", "ExpiryDate_FontSize=", "ExpiryDate_FontName", False)
                Update_Print_Ini_Files(MyAppPath & "\BarDesign.ini", "ExpiryDate_FontBold=", "ExpiryDate_FontSize", False)
                ' ExpiryDate_Align is also named by the ExpiryDate_RotateText call further down.
                Update_Print_Ini_Files(MyAppPath & "\BarDesign.ini", "ExpiryDate_Align=R", "ExpiryDate_FontBold", False)

                '*New Code
                Update_Print_Ini_Files(MyAppPath & "\BarDesign.ini", "DistId_Print=0", "NetCost_Align", True)
                Update_Print_Ini_Files(MyAppPath & "\BarDesign.ini", "DistId_Top=", "DistId_Print", False)
                Update_Print_Ini_Files(MyAppPath & "\BarDesign.ini", "DistId_Left=", "DistId_Top", False)
                Update_Print_Ini_Files(MyAppPath & "\BarDesign.ini", "DistId_Width=", "DistId_Left", False)
                Update_Print_Ini_Files(MyAppPath & "\BarDesign.ini", "DistId_Height=", "DistId_Width", False)
                Update_Print_Ini_Files(MyAppPath & "\BarDesign.ini", "DistId_FontName=", "DistId_Height", False)
                Update_Print_Ini_Files(MyAppPath & "\BarDesign.ini", "DistId_FontSize=", "DistId_FontName", False)
                Update_Print_Ini_Files(MyAppPath & "\BarDesign.ini", "DistId_FontBold=", "DistId_FontSize", False)
                Update_Print_Ini_Files(MyAppPath & "\BarDesign.ini", "DistId_Align=R", "DistId_FontBold", False)

                ' VarBrand starts a chain of blocks: VarStyle, VarDesign, VarColour, VarSize,
                ' PrintDate, then TranSno and Caption1 to Caption10. Each opener names the
                ' previous block's _Align key. Only VarBrand's opener names InterCategory_Align,
                ' which this method never writes.
                Update_Print_Ini_Files(MyAppPath & "\BarDesign.ini", "VarBrand_Print=0", "InterCategory_Align", True)
                Update_Print_Ini_Files(MyAppPath & "\BarDesign.ini", "VarBrand_Top=", "VarBrand_Print", False)
                Update_Print_Ini_Files(MyAppPath & "\BarDesign.ini", "VarBrand_Left=", "VarBrand_Top", False)
                Update_Print_Ini_Files(MyAppPath & "\BarDesign.ini", "VarBrand_Width=", "VarBrand_Left", False)
                Update_Print_Ini_Files(MyAppPath & "\BarDesign.ini", "VarBrand_Height=", "VarBrand_Width", False)
                Update_Print_Ini_Files(MyAppPath & "\BarDesign.ini", "VarBrand_FontName=", "VarBrand_Height", False)
                Update_Print_Ini_Files(MyAppPath & "\BarDesign.ini", "VarBrand_FontSize=", "VarBrand_FontName", False)
                Update_Print_Ini_Files(MyAppPath & "\BarDesign.ini", "VarBrand_FontBold=", "VarBrand_FontSize", False)
                Update_Print_Ini_Files(MyAppPath & "\BarDesign.ini", "VarBrand_Align=R", "VarBrand_FontBold", False)


                ' A new block inserted between two Var blocks needs the next block's opener
                ' changed to name the new block's _Align key, or the chain keeps skipping it.
                Update_Print_Ini_Files(MyAppPath & "\BarDesign.ini", "VarStyle_Print=0", "VarBrand_Align", True)
                Update_Print_Ini_Files(MyAppPath & "\BarDesign.ini", "VarStyle_Top=", "VarStyle_Print", False)
                Update_Print_Ini_Files(MyAppPath & "\BarDesign.ini", "VarStyle_Left=", "VarStyle_Top", False)
                Update_Print_Ini_Files(MyAppPath & "\BarDesign.ini", "VarStyle_Width=", "VarStyle_Left", False)
                Update_Print_Ini_Files(MyAppPath & "\BarDesign.ini", "VarStyle_Height=", "VarStyle_Width", False)
                Update_Print_Ini_Files(MyAppPath & "\BarDesign.ini", "VarStyle_FontName=", "VarStyle_Height", False)
                Update_Print_Ini_Files(MyAppPath & "\BarDesign.ini", "VarStyle_FontSize=", "VarStyle_FontName", False)
                Update_Print_Ini_Files(MyAppPath & "\BarDesign.ini", "VarStyle_FontBold=", "VarStyle_FontSize", False)
                Update_Print_Ini_Files(MyAppPath & "\BarDesign.ini", "VarStyle_Align=R", "VarStyle_FontBold", False)

                ' Each Var block has the same nine keys: Print, Top, Left, Width, Height,
                ' FontName, FontSize, FontBold and Align.
                Update_Print_Ini_Files(MyAppPath & "\BarDesign.ini", "VarDesign_Print=0", "VarStyle_Align", True)
                Update_Print_Ini_Files(MyAppPath & "\BarDesign.ini", "VarDesign_Top=", "VarDesign_Print", False)
                Update_Print_Ini_Files(MyAppPath & "\BarDesign.ini", "VarDesign_Left=", "VarDesign_Top", False)
                Update_Print_Ini_Files(MyAppPath & "\BarDesign.ini", "VarDesign_Width=", "VarDesign_Left", False)
                Update_Print_Ini_Files(MyAppPath & "\BarDesign.ini", "VarDesign_Height=", "VarDesign_Width", False)
                Update_Print_Ini_Files(MyAppPath & "\BarDesign.ini", "VarDesign_FontName=", "VarDesign_Height", False)
                Update_Print_Ini_Files(MyAppPath & "\BarDesign.ini", "VarDesign_FontSize=", "VarDesign_FontName", False)
                Update_Print_Ini_Files(MyAppPath & "\BarDesign.ini", "VarDesign_FontBold=", "VarDesign_FontSize", False)
                Update_Print_Ini_Files(MyAppPath & "\BarDesign.ini", "VarDesign_Align=R", "VarDesign_FontBold", False)

                Update_Print_Ini_Files(MyAppPath & "\BarDesign.ini", "VarColour_Print=0", "VarDesign_Align", True)
                Update_Print_Ini_Files(MyAppPath & "\BarDesign.ini", "VarColour_Top=", "VarColour_Print", False)
                Update_Print_Ini_Files(MyAppPath & "\BarDesign.ini", "VarColour_Left=", "VarColour_Top", False)
                Update_Print_Ini_Files(MyAppPath & "\BarDesign.ini", "VarColour_Width=", "VarColour_Left", False)
                Update_Print_Ini_Files(MyAppPath & "\BarDesign.ini", "VarColour_Height=", "VarColour_Width", False)
                Update_Print_Ini_Files(MyAppPath & "\BarDesign.ini", "VarColour_FontName=", "VarColour_Height", False)
                Update_Print_Ini_Files(MyAppPath & "\BarDesign.ini", "VarColour_FontSize=", "VarColour_FontName", False)
                Update_Print_Ini_Files(MyAppPath & "\BarDesign.ini", "VarColour_FontBold=", "VarColour_FontSize", False)
                Update_Print_Ini_Files(MyAppPath & "\BarDesign.ini", "VarColour_Align=R", "VarColour_FontBold", False)

                ' VarSize_Align is named by the PrintDate opener. PrintDate_Align is named in turn
                ' by TranSno, which is written further down, after the LngProductName and
                ' WholeSale blocks.
                Update_Print_Ini_Files(MyAppPath & "\BarDesign.ini", "VarSize_Print=0", "VarColour_Align", True)
                Update_Print_Ini_Files(MyAppPath & "\BarDesign.ini", "VarSize_Top=", "VarSize_Print", False)
                Update_Print_Ini_Files(MyAppPath & "\BarDesign.ini", "VarSize_Left=", "VarSize_Top", False)
                Update_Print_Ini_Files(MyAppPath & "\BarDesign.ini", "VarSize_Width=", "VarSize_Left", False)
                Update_Print_Ini_Files(MyAppPath & "\BarDesign.ini", "VarSize_Height=", "VarSize_Width", False)
                Update_Print_Ini_Files(MyAppPath & "\BarDesign.ini", "VarSize_FontName=", "VarSize_Height", False)
                Update_Print_Ini_Files(MyAppPath & "\BarDesign.ini", "VarSize_FontSize=", "VarSize_FontName", False)
                Update_Print_Ini_Files(MyAppPath & "\BarDesign.ini", "VarSize_FontBold=", "VarSize_FontSize", False)
                Update_Print_Ini_Files(MyAppPath & "\BarDesign.ini", "VarSize_Align=R", "VarSize_FontBold", False)

                Update_Print_Ini_Files(MyAppPath & "\BarDesign.ini", "PrintDate_Print=0", "VarSize_Align", True)
                Update_Print_Ini_Files(MyAppPath & "\BarDesign.ini", "PrintDate_Top=", "PrintDate_Print", False)
                Update_Print_Ini_Files(MyAppPath & "\BarDesign.ini", "PrintDate_Left=", "PrintDate_Top", False)
                Update_Print_Ini_Files(MyAppPath & "\BarDesign.ini", "PrintDate_Width=", "PrintDate_Left", False)
                Update_Print_Ini_Files(MyAppPath & "\BarDesign.ini", "PrintDate_Height=", "PrintDate_Width", False)
                Update_Print_Ini_Files(MyAppPath & "\BarDesign.ini", "PrintDate_FontName=", "PrintDate_Height", False)
                Update_Print_Ini_Files(MyAppPath & "\BarDesign.ini", "PrintDate_FontSize=", "PrintDate_FontName", False)
                Update_Print_Ini_Files(MyAppPath & "\BarDesign.ini", "PrintDate_FontBold=", "PrintDate_FontSize", False)
                Update_Print_Ini_Files(MyAppPath & "\BarDesign.ini", "PrintDate_Align=R", "PrintDate_FontBold", False)

                ' LngProductName stands outside the Var chain and opens after ProductName_Align, a
                ' key this method never writes.
                Update_Print_Ini_Files(MyAppPath & "\BarDesign.ini", "LngProductName_Print=0", "ProductName_Align", True)
                Update_Print_Ini_Files(MyAppPath & "\BarDesign.ini", "LngProductName_Top=", "LngProductName_Print", False)
                Update_Print_Ini_Files(MyAppPath & "\BarDesign.ini", "LngProductName_Left=", "LngProductName_Top", False)
                Update_Print_Ini_Files(MyAppPath & "\BarDesign.ini", "LngProductName_Width=", "LngProductName_Left", False)
                Update_Print_Ini_Files(MyAppPath & "\BarDesign.ini", "LngProductName_Height=", "LngProductName_Width", False)
                Update_Print_Ini_Files(MyAppPath & "\BarDesign.ini", "LngProductName_FontName=", "LngProductName_Height", False)
                Update_Print_Ini_Files(MyAppPath & "\BarDesign.ini", "LngProductName_FontSize=", "LngProductName_FontName", False)
                Update_Print_Ini_Files(MyAppPath & "\BarDesign.ini", "LngProductName_FontBold=", "LngProductName_FontSize", False)
                Update_Print_Ini_Files(MyAppPath & "\BarDesign.ini", "LngProductName_Align=R", "LngProductName_FontBold", False)

                ' WholeSale1 to WholeSale3 form their own chain. WholeSale1 names NetCost_Align,
                ' the same second key DistId uses, and each later block names the one before.
                Update_Print_Ini_Files(MyAppPath & "\BarDesign.ini", "WholeSale1_Print=0", "NetCost_Align", True)
                Update_Print_Ini_Files(MyAppPath & "\BarDesign.ini", "WholeSale1_Top=", "WholeSale1_Print", False)
                Update_Print_Ini_Files(MyAppPath & "\BarDesign.ini", "WholeSale1_Left=", "WholeSale1_Top", False)
                Update_Print_Ini_Files(MyAppPath & "\BarDesign.ini", "WholeSale1_Width=", "WholeSale1_Left", False)
                Update_Print_Ini_Files(MyAppPath & "\BarDesign.ini", "WholeSale1_Height=", "WholeSale1_Width", False)
                Update_Print_Ini_Files(MyAppPath & "\BarDesign.ini", "WholeSale1_FontName=", "WholeSale1_Height", False)
                Update_Print_Ini_Files(MyAppPath & "\BarDesign.ini", "WholeSale1_FontSize=", "WholeSale1_FontName", False)
                Update_Print_Ini_Files(MyAppPath & "\BarDesign.ini", "WholeSale1_FontBold=", "WholeSale1_FontSize", False)
                Update_Print_Ini_Files(MyAppPath & "\BarDesign.ini", "WholeSale1_Align=R", "WholeSale1_FontBold", False)

                Update_Print_Ini_Files(MyAppPath & "\BarDesign.ini", "WholeSale2_Print=0", "WholeSale1_Align", True)
                Update_Print_Ini_Files(MyAppPath & "\BarDesign.ini", "WholeSale2_Top=", "WholeSale2_Print", False)
                Update_Print_Ini_Files(MyAppPath & "\BarDesign.ini", "WholeSale2_Left=", "WholeSale2_Top", False)
                Update_Print_Ini_Files(MyAppPath & "\BarDesign.ini", "WholeSale2_Width=", "WholeSale2_Left", False)
                Update_Print_Ini_Files(MyAppPath & "\BarDesign.ini", "WholeSale2_Height=", "WholeSale2_Width", False)
                Update_Print_Ini_Files(MyAppPath & "\BarDesign.ini", "WholeSale2_FontName=", "WholeSale2_Height", False)
                Update_Print_Ini_Files(MyAppPath & "\BarDesign.ini", "WholeSale2_FontSize=", "WholeSale2_FontName", False)
                Update_Print_Ini_Files(MyAppPath & "\BarDesign.ini", "WholeSale2_FontBold=", "WholeSale2_FontSize", False)
                Update_Print_Ini_Files(MyAppPath & "\BarDesign.ini", "WholeSale2_Align=R", "WholeSale2_FontBold", False)

                Update_Print_Ini_Files(MyAppPath & "\BarDesign.ini", "WholeSale3_Print=0", "WholeSale2_Align", True)
                Update_Print_Ini_Files(MyAppPath & "\BarDesign.ini", "WholeSale3_Top=", "WholeSale3_Print", False)
                Update_Print_Ini_Files(MyAppPath & "\BarDesign.ini", "WholeSale3_Left=", "WholeSale3_Top", False)
                Update_Print_Ini_Files(MyAppPath & "\BarDesign.ini", "WholeSale3_Width=", "WholeSale3_Left", False)
                Update_Print_Ini_Files(MyAppPath & "\BarDesign.ini", "WholeSale3_Height=", "WholeSale3_Width", False)
                Update_Print_Ini_Files(MyAppPath & "\BarDesign.ini", "WholeSale3_FontName=", "WholeSale3_Height", False)
                Update_Print_Ini_Files(MyAppPath & "\BarDesign.ini", "WholeSale3_FontSize=", "WholeSale3_FontName", False)
                Update_Print_Ini_Files(MyAppPath & "\BarDesign.ini", "WholeSale3_FontBold=", "WholeSale3_FontSize", False)
                Update_Print_Ini_Files(MyAppPath & "\BarDesign.ini", "WholeSale3_Align=R", "WholeSale3_FontBold", False)

                ' TranSno names PrintDate_Align, written several blocks earlier, so it continues
                ' the Var chain rather than the WholeSale chain just above.
                Update_Print_Ini_Files(MyAppPath & "\BarDesign.ini", "TranSno_Print=0", "PrintDate_Align", True)
                Update_Print_Ini_Files(MyAppPath & "\BarDesign.ini", "TranSno_Top=", "TranSno_Print", False)
                Update_Print_Ini_Files(MyAppPath & "\BarDesign.ini", "TranSno_Left=", "TranSno_Top", False)
                Update_Print_Ini_Files(MyAppPath & "\BarDesign.ini", "TranSno_Width=", "TranSno_Left", False)
                Update_Print_Ini_Files(MyAppPath & "\BarDesign.ini", "TranSno_Height=", "TranSno_Width", False)
                Update_Print_Ini_Files(MyAppPath & "\BarDesign.ini", "TranSno_FontName=", "TranSno_Height", False)
                Update_Print_Ini_Files(MyAppPath & "\BarDesign.ini", "TranSno_FontSize=", "TranSno_FontName", False)
                Update_Print_Ini_Files(MyAppPath & "\BarDesign.ini", "TranSno_FontBold=", "TranSno_FontSize", False)
                Update_Print_Ini_Files(MyAppPath & "\BarDesign.ini", "TranSno_Align=R", "TranSno_FontBold", False)

                ' Caption blocks add a <Name>_Value key after the opener, giving ten keys per
                ' block. Each CaptionN opener names the previous block's _Align key, starting from
                ' TranSno_Align.
                Update_Print_Ini_Files(MyAppPath & "\BarDesign.ini", "Caption1_Print=0", "TranSno_Align", True)
                ' Unlike ExpiryDateCaption_Value, every Caption value is written empty.
                Update_Print_Ini_Files(MyAppPath & "\BarDesign.ini", "Caption1_Value=", "Caption1_Print", False)
                Update_Print_Ini_Files(MyAppPath & "\BarDesign.ini", "Caption1_Top=", "Caption1_Value", False)
                Update_Print_Ini_Files(MyAppPath & "\BarDesign.ini", "Caption1_Left=", "Caption1_Top", False)
                Update_Print_Ini_Files(MyAppPath & "\BarDesign.ini", "Caption1_Width=", "Caption1_Left", False)
                Update_Print_Ini_Files(MyAppPath & "\BarDesign.ini", "Caption1_Height=", "Caption1_Width", False)
                Update_Print_Ini_Files(MyAppPath & "\BarDesign.ini", "Caption1_FontName=", "Caption1_Height", False)
                Update_Print_Ini_Files(MyAppPath & "\BarDesign.ini", "Caption1_FontSize=", "Caption1_FontName", False)
                Update_Print_Ini_Files(MyAppPath & "\BarDesign.ini", "Caption1_FontBold=", "Caption1_FontSize", False)
                Update_Print_Ini_Files(MyAppPath & "\BarDesign.ini", "Caption1_Align=R", "Caption1_FontBold", False)

                Update_Print_Ini_Files(MyAppPath & "\BarDesign.ini", "Caption2_Print=0", "Caption1_Align", True)
                Update_Print_Ini_Files(MyAppPath & "\BarDesign.ini", "Caption2_Value=", "Caption2_Print", False)
                Update_Print_Ini_Files(MyAppPath & "\BarDesign.ini", "Caption2_Top=", "Caption2_Value", False)
                Update_Print_Ini_Files(MyAppPath & "\BarDesign.ini", "Caption2_Left=", "Caption2_Top", False)
                Update_Print_Ini_Files(MyAppPath & "\BarDesign.ini", "Caption2_Width=", "Caption2_Left", False)
                Update_Print_Ini_Files(MyAppPath & "\BarDesign.ini", "Caption2_Height=", "Caption2_Width", False)
                Update_Print_Ini_Files(MyAppPath & "\BarDesign.ini", "Caption2_FontName=", "Caption2_Height", False)
                Update_Print_Ini_Files(MyAppPath & "\BarDesign.ini", "Caption2_FontSize=", "Caption2_FontName", False)
                Update_Print_Ini_Files(MyAppPath & "\BarDesign.ini", "Caption2_FontBold=", "Caption2_FontSize", False)
                Update_Print_Ini_Files(MyAppPath & "\BarDesign.ini", "Caption2_Align=R", "Caption2_FontBold", False)

                Update_Print_Ini_Files(MyAppPath & "\BarDesign.ini", "Caption3_Print=0", "Caption2_Align", True)
                Update_Print_Ini_Files(MyAppPath & "\BarDesign.ini", "Caption3_Value=", "Caption3_Print", False)
                Update_Print_Ini_Files(MyAppPath & "\BarDesign.ini", "Caption3_Top=", "Caption3_Value", False)
                Update_Print_Ini_Files(MyAppPath & "\BarDesign.ini", "Caption3_Left=", "Caption3_Top", False)
                Update_Print_Ini_Files(MyAppPath & "\BarDesign.ini", "Caption3_Width=", "Caption3_Left", False)
                Update_Print_Ini_Files(MyAppPath & "\BarDesign.ini", "Caption3_Height=", "Caption3_Width", False)
                Update_Print_Ini_Files(MyAppPath & "\BarDesign.ini", "Caption3_FontName=", "Caption3_Height", False)
                Update_Print_Ini_Files(MyAppPath & "\BarDesign.ini", "Caption3_FontSize=", "Caption3_FontName", False)
                Update_Print_Ini_Files(MyAppPath & "\BarDesign.ini", "Caption3_FontBold=", "Caption3_FontSize", False)
                Update_Print_Ini_Files(MyAppPath & "\BarDesign.ini", "Caption3_Align=R", "Caption3_FontBold", False)

                Update_Print_Ini_Files(MyAppPath & "\BarDesign.ini", "Caption4_Print=0", "Caption3_Align", True)
                Update_Print_Ini_Files(MyAppPath & "\BarDesign.ini", "Caption4_Value=", "Caption4_Print", False)
                Update_Print_Ini_Files(MyAppPath & "\BarDesign.ini", "Caption4_Top=", "Caption4_Value", False)
                Update_Print_Ini_Files(MyAppPath & "\BarDesign.ini", "Caption4_Left=", "Caption4_Top", False)
                Update_Print_Ini_Files(MyAppPath & "\BarDesign.ini", "Caption4_Width=", "Caption4_Left", False)
                Update_Print_Ini_Files(MyAppPath & "\BarDesign.ini", "Caption4_Height=", "Caption4_Width", False)
                Update_Print_Ini_Files(MyAppPath & "\BarDesign.ini", "Caption4_FontName=", "Caption4_Height", False)
                Update_Print_Ini_Files(MyAppPath & "\BarDesign.ini", "Caption4_FontSize=", "Caption4_FontName", False)
                Update_Print_Ini_Files(MyAppPath & "\BarDesign.ini", "Caption4_FontBold=", "Caption4_FontSize", False)
                Update_Print_Ini_Files(MyAppPath & "\BarDesign.ini", "Caption4_Align=R", "Caption4_FontBold", False)

                Update_Print_Ini_Files(MyAppPath & "\BarDesign.ini", "Caption5_Print=0", "Caption4_Align", True)
                Update_Print_Ini_Files(MyAppPath & "\BarDesign.ini", "Caption5_Value=", "Caption5_Print", False)
                Update_Print_Ini_Files(MyAppPath & "\BarDesign.ini", "Caption5_Top=", "Caption5_Value", False)
                Update_Print_Ini_Files(MyAppPath & "\BarDesign.ini", "Caption5_Left=", "Caption5_Top", False)
                Update_Print_Ini_Files(MyAppPath & "\BarDesign.ini", "Caption5_Width=", "Caption5_Left", False)
                Update_Print_Ini_Files(MyAppPath & "\BarDesign.ini", "Caption5_Height=", "Caption5_Width", False)
                Update_Print_Ini_Files(MyAppPath & "\BarDesign.ini", "Caption5_FontName=", "Caption5_Height", False)
                Update_Print_Ini_Files(MyAppPath & "\BarDesign.ini", "Caption5_FontSize=", "Caption5_FontName", False)
                Update_Print_Ini_Files(MyAppPath & "\BarDesign.ini", "Caption5_FontBold=", "Caption5_FontSize", False)
                Update_Print_Ini_Files(MyAppPath & "\BarDesign.ini", "Caption5_Align=R", "Caption5_FontBold", False)

                Update_Print_Ini_Files(MyAppPath & "\BarDesign.ini", "Caption6_Print=0", "Caption5_Align", True)
                Update_Print_Ini_Files(MyAppPath & "\BarDesign.ini", "Caption6_Value=", "Caption6_Print", False)
                Update_Print_Ini_Files(MyAppPath & "\BarDesign.ini", "Caption6_Top=", "Caption6_Value", False)
                Update_Print_Ini_Files(MyAppPath & "\BarDesign.ini", "Caption6_Left=", "Caption6_Top", False)
                Update_Print_Ini_Files(MyAppPath & "\BarDesign.ini", "Caption6_Width=", "Caption6_Left", False)
                Update_Print_Ini_Files(MyAppPath & "\BarDesign.ini", "Caption6_Height=", "Caption6_Width", False)
                Update_Print_Ini_Files(MyAppPath & "\BarDesign.ini", "Caption6_FontName=", "Caption6_Height", False)
                Update_Print_Ini_Files(MyAppPath & "\BarDesign.ini", "Caption6_FontSize=", "Caption6_FontName", False)
                Update_Print_Ini_Files(MyAppPath & "\BarDesign.ini", "Caption6_FontBold=", "Caption6_FontSize", False)
                Update_Print_Ini_Files(MyAppPath & "\BarDesign.ini", "Caption6_Align=R", "Caption6_FontBold", False)

                Update_Print_Ini_Files(MyAppPath & "\BarDesign.ini", "Caption7_Print=0", "Caption6_Align", True)
                Update_Print_Ini_Files(MyAppPath & "\BarDesign.ini", "Caption7_Value=", "Caption7_Print", False)
                Update_Print_Ini_Files(MyAppPath & "\BarDesign.ini", "Caption7_Top=", "Caption7_Value", False)
                Update_Print_Ini_Files(MyAppPath & "\BarDesign.ini", "Caption7_Left=", "Caption7_Top", False)
                Update_Print_Ini_Files(MyAppPath & "\BarDesign.ini", "Caption7_Width=", "Caption7_Left", False)
                Update_Print_Ini_Files(MyAppPath & "\BarDesign.ini", "Caption7_Height=", "Caption7_Width", False)
                Update_Print_Ini_Files(MyAppPath & "\BarDesign.ini", "Caption7_FontName=", "Caption7_Height", False)
                Update_Print_Ini_Files(MyAppPath & "\BarDesign.ini", "Caption7_FontSize=", "Caption7_FontName", False)
                Update_Print_Ini_Files(MyAppPath & "\BarDesign.ini", "Caption7_FontBold=", "Caption7_FontSize", False)
                Update_Print_Ini_Files(MyAppPath & "\BarDesign.ini", "Caption7_Align=R", "Caption7_FontBold", False)

                Update_Print_Ini_Files(MyAppPath & "\BarDesign.ini", "Caption8_Print=0", "Caption7_Align", True)
                Update_Print_Ini_Files(MyAppPath & "\BarDesign.ini", "Caption8_Value=", "Caption8_Print", False)
                Update_Print_Ini_Files(MyAppPath & "\BarDesign.ini", "Caption8_Top=", "Caption8_Value", False)
                Update_Print_Ini_Files(MyAppPath & "\BarDesign.ini", "Caption8_Left=", "Caption8_Top", False)
                Update_Print_Ini_Files(MyAppPath & "\BarDesign.ini", "Caption8_Width=", "Caption8_Left", False)
                Update_Print_Ini_Files(MyAppPath & "\BarDesign.ini", "Caption8_Height=", "Caption8_Width", False)
                Update_Print_Ini_Files(MyAppPath & "\BarDesign.ini", "Caption8_FontName=", "Caption8_Height", False)
                Update_Print_Ini_Files(MyAppPath & "\BarDesign.ini", "Caption8_FontSize=", "Caption8_FontName", False)
                Update_Print_Ini_Files(MyAppPath & "\BarDesign.ini", "Caption8_FontBold=", "Caption8_FontSize", False)
                Update_Print_Ini_Files(MyAppPath & "\BarDesign.ini", "Caption8_Align=R", "Caption8_FontBold", False)

                Update_Print_Ini_Files(MyAppPath & "\BarDesign.ini", "Caption9_Print=0", "Caption8_Align", True)
                Update_Print_Ini_Files(MyAppPath & "\BarDesign.ini", "Caption9_Value=", "Caption9_Print", False)
                Update_Print_Ini_Files(MyAppPath & "\BarDesign.ini", "Caption9_Top=", "Caption9_Value", False)
                Update_Print_Ini_Files(MyAppPath & "\BarDesign.ini", "Caption9_Left=", "Caption9_Top", False)
                Update_Print_Ini_Files(MyAppPath & "\BarDesign.ini", "Caption9_Width=", "Caption9_Left", False)
                Update_Print_Ini_Files(MyAppPath & "\BarDesign.ini", "Caption9_Height=", "Caption9_Width", False)
                Update_Print_Ini_Files(MyAppPath & "\BarDesign.ini", "Caption9_FontName=", "Caption9_Height", False)
                Update_Print_Ini_Files(MyAppPath & "\BarDesign.ini", "Caption9_FontSize=", "Caption9_FontName", False)
                Update_Print_Ini_Files(MyAppPath & "\BarDesign.ini", "Caption9_FontBold=", "Caption9_FontSize", False)
                Update_Print_Ini_Files(MyAppPath & "\BarDesign.ini", "Caption9_Align=R", "Caption9_FontBold", False)

                ' Caption10 ends the chain: no later call names Caption10_Align.
                Update_Print_Ini_Files(MyAppPath & "\BarDesign.ini", "Caption10_Print=0", "Caption9_Align", True)
                Update_Print_Ini_Files(MyAppPath & "\BarDesign.ini", "Caption10_Value=", "Caption10_Print", False)
                Update_Print_Ini_Files(MyAppPath & "\BarDesign.ini", "Caption10_Top=", "Caption10_Value", False)
                Update_Print_Ini_Files(MyAppPath & "\BarDesign.ini", "Caption10_Left=", "Caption10_Top", False)
                Update_Print_Ini_Files(MyAppPath & "\BarDesign.ini", "Caption10_Width=", "Caption10_Left", False)
                Update_Print_Ini_Files(MyAppPath & "\BarDesign.ini", "Caption10_Height=", "Caption10_Width", False)
                Update_Print_Ini_Files(MyAppPath & "\BarDesign.ini", "Caption10_FontName=", "Caption10_Height", False)
                Update_Print_Ini_Files(MyAppPath & "\BarDesign.ini", "Caption10_FontSize=", "Caption10_FontName", False)
                Update_Print_Ini_Files(MyAppPath & "\BarDesign.ini", "Caption10_FontBold=", "Caption10_FontSize", False)
                Update_Print_Ini_Files(MyAppPath & "\BarDesign.ini", "Caption10_Align=R", "Caption10_FontBold", False)

                ' The Image block opens after Print_Name_Length from the start of the
                ' BarDesign.ini list. Its keys differ from the others: it has an Image_Image key
                ' and no font keys, Image_Align gets L rather than R, and Image_RotateText comes
                ' last.
                Update_Print_Ini_Files(MyAppPath & "\BarDesign.ini", "Image_Print=0", "Print_Name_Length", True)
                Update_Print_Ini_Files(MyAppPath & "\BarDesign.ini", "Image_Image=", "Image_Print", False)
                Update_Print_Ini_Files(MyAppPath & "\BarDesign.ini", "Image_Top=", "Image_Image", False)
                Update_Print_Ini_Files(MyAppPath & "\BarDesign.ini", "Image_Left=", "Image_Top", False)
                Update_Print_Ini_Files(MyAppPath & "\BarDesign.ini", "Image_Width=", "Image_Left", False)
                Update_Print_Ini_Files(MyAppPath & "\BarDesign.ini", "Image_Height=", "Image_Width", False)
                Update_Print_Ini_Files(MyAppPath & "\BarDesign.ini", "Image_Align=L", "Image_Height", False)
                ' Image_RotateText is written empty, while the four RotateText calls below write
                ' 0.
                Update_Print_Ini_Files(MyAppPath & "\BarDesign.ini", "Image_RotateText=", "Image_Align", False)

                ' These four RotateText keys each name the _Align key of their own field.
                ' PackedDateCaption and PackedDate are never otherwise written by this method,
                ' while ExpiryDateCaption and ExpiryDate come from the blocks above. All four pass
                ' False.
                Update_Print_Ini_Files(MyAppPath & "\BarDesign.ini", "PackedDateCaption_RotateText=0", "PackedDateCaption_Align", False)
                Update_Print_Ini_Files(MyAppPath & "\BarDesign.ini", "PackedDate_RotateText=0", "PackedDate_Align", False)
                Update_Print_Ini_Files(MyAppPath & "\BarDesign.ini", "ExpiryDateCaption_RotateText=0", "ExpiryDateCaption_Align", False)
                Update_Print_Ini_Files(MyAppPath & "\BarDesign.ini", "ExpiryDate_RotateText=0", "ExpiryDate_Align", False)

                '--barPrint
                Update_Print_Ini_Files(MyAppPath & "\BarPrint.ini", "Landscape=0", "Document_Height", False)
                '--Purchase
                Update_Print_Ini_Files(MyAppPath & "\PurcPrint.ini", "TopLineSkip=0", "", False)
                ' The PurcPrint.ini line-skip keys name no second key: BottomLineSkip is 7 and
                ' TopLineSkip is 0.
                Update_Print_Ini_Files(MyAppPath & "\PurcPrint.ini", "BottomLineSkip=7", "", False)
                ' The AutoCut value is built at run time as "AutoCut=" followed by Chr(27), the
                ' ASCII escape character, and the letter m. The stored line therefore holds a
                ' control character, not only printable text.
                Update_Print_Ini_Files(MyAppPath & "\PurcPrint.ini", "AutoCut=" & Chr(27) & "m", "", False)
                '--Purchase - Message
                Update_Print_Ini_Files(MyAppPath & "\PurcPrint.ini", "Msg1=Thank You - Visit Again", "", False)
                ' Msg1 and Msg2 carry default text, while Msg3 is written empty. None of the three
                ' names a second key.
                Update_Print_Ini_Files(MyAppPath & "\PurcPrint.ini", "Msg2=Exchange within 2 days", "", False)
                Update_Print_Ini_Files(MyAppPath & "\PurcPrint.ini", "Msg3=", "", False)
                '--Purchase - Margin
                Update_Print_Ini_Files(MyAppPath & "\PurcPrint.ini", "Margin_Top=10", "", False)
                ' Margins are Top 10, Left 5 and Right 5, all with no second key.
                Update_Print_Ini_Files(MyAppPath & "\PurcPrint.ini", "Margin_Left=5", "", False)
                Update_Print_Ini_Files(MyAppPath & "\PurcPrint.ini", "Margin_Right=5", "", False)
                '--Purchase - Image
                Update_Print_Ini_Files(MyAppPath & "\PurcPrint.ini", "Image=", "", False)
                ' The image keys follow an empty Image key: Top 0, Height 30, Left 0 and Width
                ' 110.
                Update_Print_Ini_Files(MyAppPath & "\PurcPrint.ini", "Image_Top=0", "", False)
                Update_Print_Ini_Files(MyAppPath & "\PurcPrint.ini", "Image_Height=30", "", False)
                Update_Print_Ini_Files(MyAppPath & "\PurcPrint.ini", "Image_Left=0", "", False)
                Update_Print_Ini_Files(MyAppPath & "\PurcPrint.ini", "Image_Width=110", "", False)
                '--Purchase - CompName
                Update_Print_Ini_Files(MyAppPath & "\PurcPrint.ini", "CompName_Left=0", "", False)
                ' CompName gets Left 0, Top 0 and Align C. CompAddr1 and CompAddr2 below get Top
                ' 30 and 50 and Align L.
                Update_Print_Ini_Files(MyAppPath & "\PurcPrint.ini", "CompName_Top=0", "", False)
                Update_Print_Ini_Files(MyAppPath & "\PurcPrint.ini", "CompName_Align=C", "", False)
                '--Purchase - CompAddr1
                Update_Print_Ini_Files(MyAppPath & "\PurcPrint.ini", "CompAddr1_Left=0", "", False)
                Update_Print_Ini_Files(MyAppPath & "\PurcPrint.ini", "CompAddr1_Top=30", "", False)
                Update_Print_Ini_Files(MyAppPath & "\PurcPrint.ini", "CompAddr1_Align=L", "", False)
                '--Purcchase - CompAddr2
                Update_Print_Ini_Files(MyAppPath & "\PurcPrint.ini", "CompAddr2_Left=0", "", False)
                Update_Print_Ini_Files(MyAppPath & "\PurcPrint.ini", "CompAddr2_Top=50", "", False)
                Update_Print_Ini_Files(MyAppPath & "\PurcPrint.ini", "CompAddr2_Align=L", "", False)
                '--Purchase - Font
                Update_Print_Ini_Files(MyAppPath & "\PurcPrint.ini", "CompName_Height=30", "CompName_Top", False)
                ' The font group hangs each CompName key off the one before, starting from
                ' CompName_Top written above: Height 30, Width 0, a font name, size 12 and bold 1.
                ' The same five keys and values recur for CompName in BillPrint.ini,
                ' SalesRetPrint.ini and StoPrint.ini further down.
                Update_Print_Ini_Files(MyAppPath & "\PurcPrint.ini", "CompName_Width=0", "CompName_Height", False)
                Update_Print_Ini_Files(MyAppPath & "\PurcPrint.ini", "CompName_Font_Name=Times New Roman", "CompName_Width", False)
                Update_Print_Ini_Files(MyAppPath & "\PurcPrint.ini", "CompName_Font_Size=12", "CompName_Font_Name", False)
                Update_Print_Ini_Files(MyAppPath & "\PurcPrint.ini", "CompName_Font_Bold=1", "CompName_Font_Size", False)
                ' CompAddr1 and CompAddr2 get Height 24, Width 0, the same font name, size 9 and
                ' bold 0. Each chain starts from that address's _Top key, and these values recur
                ' in the three later files.
                Update_Print_Ini_Files(MyAppPath & "\PurcPrint.ini", "CompAddr1_Height=24", "CompAddr1_Top", False)
                Update_Print_Ini_Files(MyAppPath & "\PurcPrint.ini", "CompAddr1_Width=0", "CompAddr1_Height", False)
                Update_Print_Ini_Files(MyAppPath & "\PurcPrint.ini", "CompAddr1_Font_Name=Times New Roman", "CompAddr1_Width", False)
                Update_Print_Ini_Files(MyAppPath & "\PurcPrint.ini", "CompAddr1_Font_Size=9", "CompAddr1_Font_Name", False)
                Update_Print_Ini_Files(MyAppPath & "\PurcPrint.ini", "CompAddr1_Font_Bold=0", "CompAddr1_Font_Size", False)
                Update_Print_Ini_Files(MyAppPath & "\PurcPrint.ini", "CompAddr2_Height=24", "CompAddr2_Top", False)
                Update_Print_Ini_Files(MyAppPath & "\PurcPrint.ini", "CompAddr2_Width=0", "CompAddr2_Height", False)
                Update_Print_Ini_Files(MyAppPath & "\PurcPrint.ini", "CompAddr2_Font_Name=Times New Roman", "CompAddr2_Width", False)
                Update_Print_Ini_Files(MyAppPath & "\PurcPrint.ini", "CompAddr2_Font_Size=9", "CompAddr2_Font_Name", False)
                Update_Print_Ini_Files(MyAppPath & "\PurcPrint.ini", "CompAddr2_Font_Bold=0", "CompAddr2_Font_Size", False)
                ' Print_Profit=0 ends the PurcPrint.ini edits.
                Update_Print_Ini_Files(MyAppPath & "\PurcPrint.ini", "Print_Profit=0", "", False)
                '--Purchase Order
                Update_Print_Ini_Files(MyAppPath & "\PurcOrdPrint.ini", "LineItemHeight=25", "", False)
                '--Purchase Order - Message
                Update_Print_Ini_Files(MyAppPath & "\PurcOrdPrint.ini", "Msg4=", "Msg3", False)
                ' PurcOrdPrint.ini gets LineItemHeight 25 and three empty message keys, Msg4 to
                ' Msg6. Each names the previous Msg key, starting from Msg3, which this method
                ' never writes to that file.
                Update_Print_Ini_Files(MyAppPath & "\PurcOrdPrint.ini", "Msg5=", "Msg4", False)
                Update_Print_Ini_Files(MyAppPath & "\PurcOrdPrint.ini", "Msg6=", "Msg5", False)
                '--Price lable
                Update_Print_Ini_Files(MyAppPath & "\PriceLabelPrint.ini", "Print_Pricelable_Mrp_As_Selling=1", "", False)
                ' PriceLabelPrint.ini gets four flags with no second key. Only
                ' Print_Pricelable_Mrp_As_Selling is 1, and key names are passed with their own
                ' spelling and case.
                Update_Print_Ini_Files(MyAppPath & "\PriceLabelPrint.ini", "Print_Pricelable_Selling=0", "", False)
                Update_Print_Ini_Files(MyAppPath & "\PriceLabelPrint.ini", "Print_Pricelable_itemcode=0", "", False)
                Update_Print_Ini_Files(MyAppPath & "\PriceLabelPrint.ini", "Print_PriceLable_CrossMrp=0", "", False)

                '--Backup
                Update_Print_Ini_Files(MyAppPath & "\Backup.ini", "MirrorFolder=", "BackupFolder", False)


                '--BillPrint
                '--CompName
                Update_Print_Ini_Files(MyAppPath & "\BillPrint.ini", "CompName_Height=30", "CompName_Top", False)
                ' BillPrint.ini starts with the same CompName font chain and values as
                ' PurcPrint.ini, also anchored on CompName_Top.
                Update_Print_Ini_Files(MyAppPath & "\BillPrint.ini", "CompName_Width=0", "CompName_Height", False)
                Update_Print_Ini_Files(MyAppPath & "\BillPrint.ini", "CompName_Font_Name=Times New Roman", "CompName_Width", False)
                Update_Print_Ini_Files(MyAppPath & "\BillPrint.ini", "CompName_Font_Size=12", "CompName_Font_Name", False)
                Update_Print_Ini_Files(MyAppPath & "\BillPrint.ini", "CompName_Font_Bold=1", "CompName_Font_Size", False)
                '--CompTagLine
                Update_Print_Ini_Files(MyAppPath & "\BillPrint.ini", "CompTagLine_Top=0", "CompName_Align", False)
                ' CompTagLine opens after CompName_Align, which this method never writes, and sets
                ' eight keys in one chain. Top, Left, Height and Width are 0, then come the shared
                ' font name, size 12 and bold 1, and finally C for alignment.
                Update_Print_Ini_Files(MyAppPath & "\BillPrint.ini", "CompTagLine_Left=0", "CompTagLine_Top", False)
                Update_Print_Ini_Files(MyAppPath & "\BillPrint.ini", "CompTagLine_Height=0", "CompTagLine_Left", False)
                Update_Print_Ini_Files(MyAppPath & "\BillPrint.ini", "CompTagLine_Width=0", "CompTagLine_Height", False)
                Update_Print_Ini_Files(MyAppPath & "\BillPrint.ini", "CompTagLine_Font_Name=Times New Roman", "CompTagLine_Width", False)
                Update_Print_Ini_Files(MyAppPath & "\BillPrint.ini", "CompTagLine_Font_Size=12", "CompTagLine_Font_Name", False)
                Update_Print_Ini_Files(MyAppPath & "\BillPrint.ini", "CompTagLine_Font_Bold=1", "CompTagLine_Font_Size", False)
                Update_Print_Ini_Files(MyAppPath & "\BillPrint.ini", "CompTagLine_Align=C", "CompTagLine_Font_Bold", False)
                '--CompAddr1
                Update_Print_Ini_Files(MyAppPath & "\BillPrint.ini", "CompAddr1_Height=24", "CompAddr1_Top", False)
                Update_Print_Ini_Files(MyAppPath & "\BillPrint.ini", "CompAddr1_Width=0", "CompAddr1_Height", False)
                Update_Print_Ini_Files(MyAppPath & "\BillPrint.ini", "CompAddr1_Font_Name=Times New Roman", "CompAddr1_Width", False)
                Update_Print_Ini_Files(MyAppPath & "\BillPrint.ini", "CompAddr1_Font_Size=9", "CompAddr1_Font_Name", False)
                Update_Print_Ini_Files(MyAppPath & "\BillPrint.ini", "CompAddr1_Font_Bold=0", "CompAddr1_Font_Size", False)
                '--CompAddr2
                Update_Print_Ini_Files(MyAppPath & "\BillPrint.ini", "CompAddr2_Height=24", "CompAddr2_Top", False)
                Update_Print_Ini_Files(MyAppPath & "\BillPrint.ini", "CompAddr2_Width=0", "CompAddr2_Height", False)
                Update_Print_Ini_Files(MyAppPath & "\BillPrint.ini", "CompAddr2_Font_Name=Times New Roman", "CompAddr2_Width", False)
                Update_Print_Ini_Files(MyAppPath & "\BillPrint.ini", "CompAddr2_Font_Size=9", "CompAddr2_Font_Name", False)
                Update_Print_Ini_Files(MyAppPath & "\BillPrint.ini", "CompAddr2_Font_Bold=0", "CompAddr2_Font_Size", False)
                '--Config
                Update_Print_Ini_Files(MyAppPath & "\BillPrint.ini", "Acknowledgement=0", "", False)
                ' Acknowledgement, LineItemHeight, Print_Pend_Out and Print_Pend_Due name no
                ' second key. LineItemHeight is 15 here, against 25 in PurcOrdPrint.ini.
                Update_Print_Ini_Files(MyAppPath & "\BillPrint.ini", "LineItemHeight=15", "", False)
                Update_Print_Ini_Files(MyAppPath & "\BillPrint.ini", "Print_Pend_Out=1", "", False)
                Update_Print_Ini_Files(MyAppPath & "\BillPrint.ini", "Print_Pend_Due=1", "", False)

                ' Delivery_Slip names Acknowledgement and starts a chain of four: RemindItem 0,
                ' ProfileId 1 and an empty PrinterName.
                Update_Print_Ini_Files(MyAppPath & "\BillPrint.ini", "Delivery_Slip=0", "Acknowledgement", False)
                Update_Print_Ini_Files(MyAppPath & "\BillPrint.ini", "Delivery_Slip_RemindItem=0", "Delivery_Slip", False)
                Update_Print_Ini_Files(MyAppPath & "\BillPrint.ini", "Delivery_Slip_ProfileId=1", "Delivery_Slip_RemindItem", False)
                Update_Print_Ini_Files(MyAppPath & "\BillPrint.ini", "Delivery_Slip_PrinterName=", "Delivery_Slip_ProfileId", False)

                ' AckBottomLineSkip also names Delivery_Slip, so two calls share one second key.
                ' This one runs after the whole Delivery_Slip chain has been written.
                Update_Print_Ini_Files(MyAppPath & "\BillPrint.ini", "AckBottomLineSkip=4", "Delivery_Slip", False)

                Update_Print_Ini_Files(MyAppPath & "\BillPrint.ini", "Print_TotQty=1", "", False)

                Update_Print_Ini_Files(MyAppPath & "\BillPrint.ini", "Print_Tender=1", "", False)

                ' Print_CustAddr1 names Print_Tender, written just before it, and Print_CustAddr2
                ' names Print_CustAddr1. CustAddr2 gets 2, while the other customer flags get 1.
                Update_Print_Ini_Files(MyAppPath & "\BillPrint.ini", "Print_CustAddr1=1", "Print_Tender", False)
                Update_Print_Ini_Files(MyAppPath & "\BillPrint.ini", "Print_CustAddr2=2", "Print_CustAddr1", False)
                Update_Print_Ini_Files(MyAppPath & "\BillPrint.ini", "Print_CustPlace=1", "", False)
                Update_Print_Ini_Files(MyAppPath & "\BillPrint.ini", "Print_CustPhone=1", "", False)


                Update_Print_Ini_Files(MyAppPath & "\BillPrint.ini", "Print_A4Cut_Sheet=0", "", False)
                ' Language_Font_Size 9 names CompAddr2_Align, which this method never writes to
                ' BillPrint.ini.
                Update_Print_Ini_Files(MyAppPath & "\BillPrint.ini", "Language_Font_Size=9", "CompAddr2_Align", False)

                Update_Print_Ini_Files(MyAppPath & "\BillPrint.ini", "Print_Vat_Details=1", "", False)
                Update_Print_Ini_Files(MyAppPath & "\BillPrint.ini", "Print_BarCode_Height=0", "", False)
                ' Print_TotWeight names Print_TotQty, written well above, rather than the call
                ' just before it.
                Update_Print_Ini_Files(MyAppPath & "\BillPrint.ini", "Print_TotWeight=0", "Print_TotQty", False)

                ' Print_Item_Discount names Print_Vat_Details, and both Print_Item_Discount_Perc
                ' and Print_Tax_Summary then name Print_Item_Discount. The tax chain continues
                ' with two empty prefix keys.
                Update_Print_Ini_Files(MyAppPath & "\BillPrint.ini", "Print_Item_Discount=1", "Print_Vat_Details", False)
                Update_Print_Ini_Files(MyAppPath & "\BillPrint.ini", "Print_Item_Discount_Perc=1", "Print_Item_Discount", False)

                Update_Print_Ini_Files(MyAppPath & "\BillPrint.ini", "Print_Tax_Summary=0", "Print_Item_Discount", False)
                Update_Print_Ini_Files(MyAppPath & "\BillPrint.ini", "Print_Tax_Prefix=", "Print_Tax_Summary", False)
                Update_Print_Ini_Files(MyAppPath & "\BillPrint.ini", "Print_Delivery_Prefix=", "Print_Tax_Prefix", False)

                ' Landscape and Print_A4_BasicAmt both name Print_A4Cut_Sheet. Likewise,
                ' Print_A4_Salesman and Print_Box both name Print_A4_Duplicate.
                Update_Print_Ini_Files(MyAppPath & "\BillPrint.ini", "Landscape=0", "Print_A4Cut_Sheet", False)

                ' Print_FillBlack_Duplicate names LineItemHeight from the config group above.
                Update_Print_Ini_Files(MyAppPath & "\BillPrint.ini", "Print_FillBlack_Duplicate=0", "LineItemHeight", False)

                ' The A4 keys chain BasicAmt, Duplicate, Salesman and Loyalty, with the values 1,
                ' 1, 0 and 0.
                Update_Print_Ini_Files(MyAppPath & "\BillPrint.ini", "Print_A4_BasicAmt=1", "Print_A4Cut_Sheet", False)
                Update_Print_Ini_Files(MyAppPath & "\BillPrint.ini", "Print_A4_Duplicate=1", "Print_A4_BasicAmt", False)
                Update_Print_Ini_Files(MyAppPath & "\BillPrint.ini", "Print_A4_Salesman=0", "Print_A4_Duplicate", False)
                Update_Print_Ini_Files(MyAppPath & "\BillPrint.ini", "Print_A4_Loyalty=0", "Print_A4_Salesman", False)
                Update_Print_Ini_Files(MyAppPath & "\BillPrint.ini", "Print_Box=1", "Print_A4_Duplicate", False)

                '--BillPrint - Message
                Update_Print_Ini_Files(MyAppPath & "\BillPrint.ini", "Msg4=", "Msg3", False)
                ' Msg4 to Msg20 are written empty, each naming the previous Msg key. The chain
                ' starts at Msg3, which this method never writes to BillPrint.ini, so a Msg21
                ' would have to name Msg20.
                Update_Print_Ini_Files(MyAppPath & "\BillPrint.ini", "Msg5=", "Msg4", False)
                Update_Print_Ini_Files(MyAppPath & "\BillPrint.ini", "Msg6=", "Msg5", False)
                Update_Print_Ini_Files(MyAppPath & "\BillPrint.ini", "Msg7=", "Msg6", False)
                Update_Print_Ini_Files(MyAppPath & "\BillPrint.ini", "Msg8=", "Msg7", False)
                Update_Print_Ini_Files(MyAppPath & "\BillPrint.ini", "Msg9=", "Msg8", False)
                Update_Print_Ini_Files(MyAppPath & "\BillPrint.ini", "Msg10=", "Msg9", False)
                Update_Print_Ini_Files(MyAppPath & "\BillPrint.ini", "Msg11=", "Msg10", False)
                Update_Print_Ini_Files(MyAppPath & "\BillPrint.ini", "Msg12=", "Msg11", False)
                Update_Print_Ini_Files(MyAppPath & "\BillPrint.ini", "Msg13=", "Msg12", False)
                Update_Print_Ini_Files(MyAppPath & "\BillPrint.ini", "Msg14=", "Msg13", False)
                Update_Print_Ini_Files(MyAppPath & "\BillPrint.ini", "Msg15=", "Msg14", False)
                Update_Print_Ini_Files(MyAppPath & "\BillPrint.ini", "Msg16=", "Msg15", False)
                Update_Print_Ini_Files(MyAppPath & "\BillPrint.ini", "Msg17=", "Msg16", False)
                Update_Print_Ini_Files(MyAppPath & "\BillPrint.ini", "Msg18=", "Msg17", False)
                Update_Print_Ini_Files(MyAppPath & "\BillPrint.ini", "Msg19=", "Msg18", False)
                Update_Print_Ini_Files(MyAppPath & "\BillPrint.ini", "Msg20=", "Msg19", False)
                '--BillPrint - Before Print
                Update_Print_Ini_Files(MyAppPath & "\BillPrint.ini", "OpenCashDraw=", "AutoCut", False)
                '--BillPrint - ItemDesc
                Update_Print_Ini_Files(MyAppPath & "\BillPrint.ini", "ItemDesc_Print=0", "", True)
                ' The item column blocks ItemDesc, ItemMrp, ItemRate, ItemQty and ItemAmt open
                ' with <Name>_Print=0 and True, like the BarDesign.ini blocks, but have no Top or
                ' Align keys. The ItemDesc opener names no second key, and each later opener names
                ' the previous block's _FontBold key.
                Update_Print_Ini_Files(MyAppPath & "\BillPrint.ini", "ItemDesc_Left=", "ItemDesc_Print", False)
                Update_Print_Ini_Files(MyAppPath & "\BillPrint.ini", "ItemDesc_Width=", "ItemDesc_Left", False)
                Update_Print_Ini_Files(MyAppPath & "\BillPrint.ini", "ItemDesc_Height=", "ItemDesc_Width", False)
                Update_Print_Ini_Files(MyAppPath & "\BillPrint.ini", "ItemDesc_FontName=", "ItemDesc_Height", False)
                Update_Print_Ini_Files(MyAppPath & "\BillPrint.ini", "ItemDesc_FontSize=", "ItemDesc_FontName", False)
                Update_Print_Ini_Files(MyAppPath & "\BillPrint.ini", "ItemDesc_FontBold=", "ItemDesc_FontSize", False)
                '--BillPrint - Item Mrp
                Update_Print_Ini_Files(MyAppPath & "\BillPrint.ini", "ItemMrp_Print=0", "ItemDesc_FontBold", True)
                Update_Print_Ini_Files(MyAppPath & "\BillPrint.ini", "ItemMrp_Left=", "ItemMrp_Print", False)
                Update_Print_Ini_Files(MyAppPath & "\BillPrint.ini", "ItemMrp_Width=", "ItemMrp_Left", False)
                Update_Print_Ini_Files(MyAppPath & "\BillPrint.ini", "ItemMrp_Height=", "ItemMrp_Width", False)
                Update_Print_Ini_Files(MyAppPath & "\BillPrint.ini", "ItemMrp_FontName=", "ItemMrp_Height", False)
                Update_Print_Ini_Files(MyAppPath & "\BillPrint.ini", "ItemMrp_FontSize=", "ItemMrp_FontName", False)
                Update_Print_Ini_Files(MyAppPath & "\BillPrint.ini", "ItemMrp_FontBold=", "ItemMrp_FontSize", False)
                '--BillPrint - Item Rate
                Update_Print_Ini_Files(MyAppPath & "\BillPrint.ini", "ItemRate_Print=0", "ItemMrp_FontBold", True)
                Update_Print_Ini_Files(MyAppPath & "\BillPrint.ini", "ItemRate_Left=", "ItemRate_Print", False)
                Update_Print_Ini_Files(MyAppPath & "\BillPrint.ini", "ItemRate_Width=", "ItemRate_Left", False)
                Update_Print_Ini_Files(MyAppPath & "\BillPrint.ini", "ItemRate_Height=", "ItemRate_Width", False)
                Update_Print_Ini_Files(MyAppPath & "\BillPrint.ini", "ItemRate_FontName=", "ItemRate_Height", False)
                Update_Print_Ini_Files(MyAppPath & "\BillPrint.ini", "ItemRate_FontSize=", "ItemRate_FontName", False)
                Update_Print_Ini_Files(MyAppPath & "\BillPrint.ini", "ItemRate_FontBold=", "ItemRate_FontSize", False)
                '--BillPrint - ItemQty
                Update_Print_Ini_Files(MyAppPath & "\BillPrint.ini", "ItemQty_Print=0", "ItemRate_FontBold", True)
                Update_Print_Ini_Files(MyAppPath & "\BillPrint.ini", "ItemQty_Left=", "ItemQty_Print", False)
                Update_Print_Ini_Files(MyAppPath & "\BillPrint.ini", "ItemQty_Width=", "ItemQty_Left", False)
                Update_Print_Ini_Files(MyAppPath & "\BillPrint.ini", "ItemQty_Height=", "ItemQty_Width", False)
                Update_Print_Ini_Files(MyAppPath & "\BillPrint.ini", "ItemQty_FontName=", "ItemQty_Height", False)
                Update_Print_Ini_Files(MyAppPath & "\BillPrint.ini", "ItemQty_FontSize=", "ItemQty_FontName", False)
                Update_Print_Ini_Files(MyAppPath & "\BillPrint.ini", "ItemQty_FontBold=", "ItemQty_FontSize", False)
                '--BillPrint - ItemAmt
                Update_Print_Ini_Files(MyAppPath & "\BillPrint.ini", "ItemAmt_Print=0", "ItemQty_FontBold", True)
                Update_Print_Ini_Files(MyAppPath & "\BillPrint.ini", "ItemAmt_Left=", "ItemAmt_Print", False)
                Update_Print_Ini_Files(MyAppPath & "\BillPrint.ini", "ItemAmt_Width=", "ItemAmt_Left", False)
                Update_Print_Ini_Files(MyAppPath & "\BillPrint.ini", "ItemAmt_Height=", "ItemAmt_Width", False)
                Update_Print_Ini_Files(MyAppPath & "\BillPrint.ini", "ItemAmt_FontName=", "ItemAmt_Height", False)
                Update_Print_Ini_Files(MyAppPath & "\BillPrint.ini", "ItemAmt_FontSize=", "ItemAmt_FontName", False)
                Update_Print_Ini_Files(MyAppPath & "\BillPrint.ini", "ItemAmt_FontBold=", "ItemAmt_FontSize", False)
                '--BillNetAmt
                Update_Print_Ini_Files(MyAppPath & "\BillPrint.ini", "BillNetAmt_Print=0", "ItemAmt_FontBold", True)
                ' BillNetAmt continues that chain after ItemAmt_FontBold but holds only font keys,
                ' with no position or size.
                Update_Print_Ini_Files(MyAppPath & "\BillPrint.ini", "BillNetAmt_FontName=", "BillNetAmt_Print", False)
                Update_Print_Ini_Files(MyAppPath & "\BillPrint.ini", "BillNetAmt_FontSize=", "BillNetAmt_FontName", False)
                Update_Print_Ini_Files(MyAppPath & "\BillPrint.ini", "BillNetAmt_FontBold=", "BillNetAmt_FontSize", False)
                '--Tin
                Update_Print_Ini_Files(MyAppPath & "\BillPrint.ini", "Tin_Print=0", "", True)
                ' Tin and Phone are full blocks with default values. Both have Height 15, Width
                ' 200, the shared font name, size 8 and an empty bold key. Tin sits at Left 0
                ' aligned L, and Phone at Left 200 aligned R. Neither opener names a second key.
                Update_Print_Ini_Files(MyAppPath & "\BillPrint.ini", "Tin_Top=", "Tin_Print", False)
                Update_Print_Ini_Files(MyAppPath & "\BillPrint.ini", "Tin_Left=0", "Tin_Top", False)
                Update_Print_Ini_Files(MyAppPath & "\BillPrint.ini", "Tin_Width=200", "Tin_Left", False)
                Update_Print_Ini_Files(MyAppPath & "\BillPrint.ini", "Tin_Height=15", "Tin_Width", False)
                Update_Print_Ini_Files(MyAppPath & "\BillPrint.ini", "Tin_FontName=Times New Roman", "Tin_Height", False)
                Update_Print_Ini_Files(MyAppPath & "\BillPrint.ini", "Tin_FontSize=8", "Tin_FontName", False)
                Update_Print_Ini_Files(MyAppPath & "\BillPrint.ini", "Tin_FontBold=", "Tin_FontSize", False)
                Update_Print_Ini_Files(MyAppPath & "\BillPrint.ini", "Tin_Align=L", "Tin_FontBold", False)
                '--Phone
                Update_Print_Ini_Files(MyAppPath & "\BillPrint.ini", "Phone_Print=0", "", True)
                Update_Print_Ini_Files(MyAppPath & "\BillPrint.ini", "Phone_Top=", "Phone_Print", False)
                Update_Print_Ini_Files(MyAppPath & "\BillPrint.ini", "Phone_Left=200", "Phone_Top", False)
                Update_Print_Ini_Files(MyAppPath & "\BillPrint.ini", "Phone_Width=200", "Phone_Left", False)
                Update_Print_Ini_Files(MyAppPath & "\BillPrint.ini", "Phone_Height=15", "Phone_Width", False)
                Update_Print_Ini_Files(MyAppPath & "\BillPrint.ini", "Phone_FontName=Times New Roman", "Phone_Height", False)
                Update_Print_Ini_Files(MyAppPath & "\BillPrint.ini", "Phone_FontSize=8", "Phone_FontName", False)
                Update_Print_Ini_Files(MyAppPath & "\BillPrint.ini", "Phone_FontBold=", "Phone_FontSize", False)
                Update_Print_Ini_Files(MyAppPath & "\BillPrint.ini", "Phone_Align=R", "Phone_FontBold", False)
                '--BillNo 
                Update_Print_Ini_Files(MyAppPath & "\BillPrint.ini", "BillNo_Print=0", "", True)
                ' BillNo, CtrBillNo, BillDate, BillTime, Cashier and Counter each get an opener
                ' with True and no second key. A chain of font name, size 8 and an empty bold key
                ' follows each one.
                Update_Print_Ini_Files(MyAppPath & "\BillPrint.ini", "BillNo_FontName=Times New Roman", "BillNo_Print", False)
                Update_Print_Ini_Files(MyAppPath & "\BillPrint.ini", "BillNo_FontSize=8", "BillNo_FontName", False)
                Update_Print_Ini_Files(MyAppPath & "\BillPrint.ini", "BillNo_FontBold=", "BillNo_FontSize", False)
                '--CtrBillNo
                Update_Print_Ini_Files(MyAppPath & "\BillPrint.ini", "CtrBillNo_Print=0", "", True)
                Update_Print_Ini_Files(MyAppPath & "\BillPrint.ini", "CtrBillNo_FontName=Times New Roman", "CtrBillNo_Print", False)
                Update_Print_Ini_Files(MyAppPath & "\BillPrint.ini", "CtrBillNo_FontSize=8", "CtrBillNo_FontName", False)
                Update_Print_Ini_Files(MyAppPath & "\BillPrint.ini", "CtrBillNo_FontBold=", "CtrBillNo_FontSize", False)
                '--BillDate
                Update_Print_Ini_Files(MyAppPath & "\BillPrint.ini", "BillDate_Print=0", "", True)
                Update_Print_Ini_Files(MyAppPath & "\BillPrint.ini", "BillDate_FontName=Times New Roman", "BillDate_Print", False)
                Update_Print_Ini_Files(MyAppPath & "\BillPrint.ini", "BillDate_FontSize=8", "BillDate_FontName", False)
                Update_Print_Ini_Files(MyAppPath & "\BillPrint.ini", "BillDate_FontBold=", "BillDate_FontSize", False)
                '--BillTime
                Update_Print_Ini_Files(MyAppPath & "\BillPrint.ini", "BillTime_Print=0", "", True)
                Update_Print_Ini_Files(MyAppPath & "\BillPrint.ini", "BillTime_FontName=Times New Roman", "BillTime_Print", False)
                Update_Print_Ini_Files(MyAppPath & "\BillPrint.ini", "BillTime_FontSize=8", "BillTime_FontName", False)
                Update_Print_Ini_Files(MyAppPath & "\BillPrint.ini", "BillTime_FontBold=", "BillTime_FontSize", False)
                '--Cashier
                Update_Print_Ini_Files(MyAppPath & "\BillPrint.ini", "Cashier_Print=0", "", True)
                Update_Print_Ini_Files(MyAppPath & "\BillPrint.ini", "Cashier_FontName=Times New Roman", "Cashier_Print", False)
                Update_Print_Ini_Files(MyAppPath & "\BillPrint.ini", "Cashier_FontSize=8", "Cashier_FontName", False)
                Update_Print_Ini_Files(MyAppPath & "\BillPrint.ini", "Cashier_FontBold=", "Cashier_FontSize", False)
                '--Counter
                Update_Print_Ini_Files(MyAppPath & "\BillPrint.ini", "Counter_Print=0", "", True)
                Update_Print_Ini_Files(MyAppPath & "\BillPrint.ini", "Counter_FontName=Times New Roman", "Counter_Print", False)
                Update_Print_Ini_Files(MyAppPath & "\BillPrint.ini", "Counter_FontSize=8", "Counter_FontName", False)
                Update_Print_Ini_Files(MyAppPath & "\BillPrint.ini", "Counter_FontBold=", "Counter_FontSize", False)


                ' The Flyer keys follow Image_Width, which this method never writes to
                ' BillPrint.ini, with Top 10, Left 5, Height 100 and Width 0. This group has no
                ' _Print opener and passes False throughout.
                Update_Print_Ini_Files(MyAppPath & "\BillPrint.ini", "Flyer_Image=", "Image_Width", False)
                Update_Print_Ini_Files(MyAppPath & "\BillPrint.ini", "Flyer_Top=10", "Flyer_Image", False)
                Update_Print_Ini_Files(MyAppPath & "\BillPrint.ini", "Flyer_Left=5", "Flyer_Top", False)
                Update_Print_Ini_Files(MyAppPath & "\BillPrint.ini", "Flyer_Height=100", "Flyer_Left", False)
                Update_Print_Ini_Files(MyAppPath & "\BillPrint.ini", "Flyer_Width=0", "Flyer_Height", False)

                '--SalesRetPrint
                '--CompName
                Update_Print_Ini_Files(MyAppPath & "\SalesRetPrint.ini", "CompName_Height=30", "CompName_Top", False)
                ' SalesRetPrint.ini and StoPrint.ini get the same CompName, CompAddr1 and
                ' CompAddr2 chains and values as BillPrint.ini and PurcPrint.ini. A change to
                ' those defaults has to be made in all four lists to keep the files alike.
                Update_Print_Ini_Files(MyAppPath & "\SalesRetPrint.ini", "CompName_Width=0", "CompName_Height", False)
                Update_Print_Ini_Files(MyAppPath & "\SalesRetPrint.ini", "CompName_Font_Name=Times New Roman", "CompName_Width", False)
                Update_Print_Ini_Files(MyAppPath & "\SalesRetPrint.ini", "CompName_Font_Size=12", "CompName_Font_Name", False)
                Update_Print_Ini_Files(MyAppPath & "\SalesRetPrint.ini", "CompName_Font_Bold=1", "CompName_Font_Size", False)
                '--CompAddr1
                Update_Print_Ini_Files(MyAppPath & "\SalesRetPrint.ini", "CompAddr1_Height=24", "CompAddr1_Top", False)
                Update_Print_Ini_Files(MyAppPath & "\SalesRetPrint.ini", "CompAddr1_Width=0", "CompAddr1_Height", False)
                Update_Print_Ini_Files(MyAppPath & "\SalesRetPrint.ini", "CompAddr1_Font_Name=Times New Roman", "CompAddr1_Width", False)
                Update_Print_Ini_Files(MyAppPath & "\SalesRetPrint.ini", "CompAddr1_Font_Size=9", "CompAddr1_Font_Name", False)
                Update_Print_Ini_Files(MyAppPath & "\SalesRetPrint.ini", "CompAddr1_Font_Bold=0", "CompAddr1_Font_Size", False)
                '--CompAddr2
                Update_Print_Ini_Files(MyAppPath & "\SalesRetPrint.ini", "CompAddr2_Height=24", "CompAddr2_Top", False)
                Update_Print_Ini_Files(MyAppPath & "\SalesRetPrint.ini", "CompAddr2_Width=0", "CompAddr2_Height", False)
                Update_Print_Ini_Files(MyAppPath & "\SalesRetPrint.ini", "CompAddr2_Font_Name=Times New Roman", "CompAddr2_Width", False)
                Update_Print_Ini_Files(MyAppPath & "\SalesRetPrint.ini", "CompAddr2_Font_Size=9", "CompAddr2_Font_Name", False)
                Update_Print_Ini_Files(MyAppPath & "\SalesRetPrint.ini", "CompAddr2_Font_Bold=0", "CompAddr2_Font_Size", False)

                '--StoPrint
                '--CompName
                Update_Print_Ini_Files(MyAppPath & "\StoPrint.ini", "CompName_Height=30", "CompName_Top", False)
                Update_Print_Ini_Files(MyAppPath & "\StoPrint.ini", "CompName_Width=0", "CompName_Height", False)
                Update_Print_Ini_Files(MyAppPath & "\StoPrint.ini", "CompName_Font_Name=Times New Roman", "CompName_Width", False)
                Update_Print_Ini_Files(MyAppPath & "\StoPrint.ini", "CompName_Font_Size=12", "CompName_Font_Name", False)
                Update_Print_Ini_Files(MyAppPath & "\StoPrint.ini", "CompName_Font_Bold=1", "CompName_Font_Size", False)
                '--CompAddr1
                Update_Print_Ini_Files(MyAppPath & "\StoPrint.ini", "CompAddr1_Height=24", "CompAddr1_Top", False)
                Update_Print_Ini_Files(MyAppPath & "\StoPrint.ini", "CompAddr1_Width=0", "CompAddr1_Height", False)
                Update_Print_Ini_Files(MyAppPath & "\StoPrint.ini", "CompAddr1_Font_Name=Times New Roman", "CompAddr1_Width", False)
                Update_Print_Ini_Files(MyAppPath & "\StoPrint.ini", "CompAddr1_Font_Size=9", "CompAddr1_Font_Name", False)
                Update_Print_Ini_Files(MyAppPath & "\StoPrint.ini", "CompAddr1_Font_Bold=0", "CompAddr1_Font_Size", False)
                '--CompAddr2
                Update_Print_Ini_Files(MyAppPath & "\StoPrint.ini", "CompAddr2_Height=24", "CompAddr2_Top", False)
                Update_Print_Ini_Files(MyAppPath & "\StoPrint.ini", "CompAddr2_Width=0", "CompAddr2_Height", False)
                Update_Print_Ini_Files(MyAppPath & "\StoPrint.ini", "CompAddr2_Font_Name=Times New Roman", "CompAddr2_Width", False)
                Update_Print_Ini_Files(MyAppPath & "\StoPrint.ini", "CompAddr2_Font_Size=9", "CompAddr2_Font_Name", False)
                Update_Print_Ini_Files(MyAppPath & "\StoPrint.ini", "CompAddr2_Font_Bold=0", "CompAddr2_Font_Size", False)

                ' Print_Sort_Item_Name=1 is also written to ConfigVar.ini at the start of this
                ' block. Here it goes to StoPrint.ini with no second key.
                Update_Print_Ini_Files(MyAppPath & "\StoPrint.ini", "Print_Sort_Item_Name=1", "", False)
            End If
            ' Reached only when every earlier step returned without an exception. The revert
            ' folder is therefore removed only after the version record, the upload and, in the
            ' non-data mode, all the ini edits.
            Remove_Revertpatch_Folder()
            ' A single-line If with Else logs exactly one completion entry, chosen by mode. The
            ' same test then picks the message shown below.
            If Relax_Data_Updates Then WriteToLog("Relax Updates Completed", "", True) Else WriteToLog("Upgrading Relax features Completed !!!", "", True)
            ' A separator of 120 "=" characters, built with New String, marks the end of this run.
            ' It is the only WriteToLog call in the method that passes False as the third
            ' argument.
            WriteToLog(New String("="c, 120), "", False)
            ' Called after the last WriteToLog of the success path, just as the Catch calls it
            ' after its own failure entry.
            writeToLogFile() 'Write to Log
            If Relax_Data_Updates Then
                ShowMsg(Text, "", "Relax Updates Completed", vbInformation)
            Else
                ShowMsg(Text, "", "Upgrading Relax features Completed !!!", vbInformation)
            End If
            ' The success path ends the program here. Only the two grid checks and the Catch
            ' return with the form still open.
            Me.Dispose() : End
        Catch ex As Exception
            ' A failure after the backup puts back what the backup kept, then the failure is
            ' logged and recorded as a failed backup is, and the form stays open with the buttons
            ' enabled again. OK stays disabled when the revert failed, so that a retry's backup
            ' cannot overwrite the one kept in the revert folder, which is left in place.
            WriteToLog("Relax Updates failed : " & ex.Message, "", True)
            ' OrElse stops after the first operand when no backup was taken, so Revert_From_Backup
            ' is not called and Reverted is True. With Backup_Taken True, Reverted takes the
            ' revert's own result. An exception thrown by Revert_From_Backup leaves this Catch and
            ' skips the log write, history entry and button updates below.
            Dim Reverted As Boolean = Not Backup_Taken OrElse Revert_From_Backup()
            ' The log is written after the revert attempt and before the history entry, in the
            ' same order as the backup-failure branch.
            writeToLogFile()
            ' The history entry is the failure prefix plus the exception's message, the same
            ' prefix the backup-failure branch uses.
            Version_History_Update("Relax Updates failed - " & ex.Message)
            ' The failure message uses vbCritical, while every other ShowMsg call here uses
            ' vbInformation, including the one for a failed audit attach.
            ShowMsg(Text, "", ex.Message, vbCritical)
            ' Cancel is enabled whatever the revert result. OK follows Reverted, so after a
            ' failure before the backup, where Reverted is True without any revert, OK is enabled
            ' again.
            OK.Enabled = Reverted : Cancel.Enabled = True
        End Try
    End Sub


End Class
