''' <summary>
''' Account ledgers (menu 11001) and, with IsGroupMaster, ledger groups (11020): rows of
''' Mast_Acc_Ledger, Ledger_Type 1 for a ledger vouchers post to, 0 for a group. Each row keeps its
''' group's path in Ledger_Parent ("P." at the top, "P.5." under group 5) that the ledger reports
''' roll up by.
''' </summary>
Public Class FrmLedger

#Region "Declarations"
    Private Prop_IsGroupMaster As Boolean
#End Region

#Region "Properties set by the caller"
    Public Property IsGroupMaster As Boolean
        Get
            Return Prop_IsGroupMaster
        End Get
        Set(ByVal value As Boolean)
            Prop_IsGroupMaster = value
        End Set
    End Property
#End Region

    Protected Overrides Sub Set_Mode()
        Set_Master(If(Prop_IsGroupMaster, "Group Master", "Ledger Master"), "Mast_Acc_Ledger", "Ledger_Code", "Ledger Master", "", "", "Ledger_Name", "Ledger_Status")
        Add_Field("ledger_parent_code", "Under Group", "L", "Select 0 Ledger_Code, '(Primary)' Ledger_Name union all Select Ledger_Code, Ledger_Name from Mast_Acc_Ledger where Ledger_Type = 0")
        Add_Field("Ledger_Division", "Division", "L", "Select 1 Div_Code, 'Balance Sheet' Div_Name union all Select 2, 'Profit and Loss'")
        Mast_Filter_Column = "Ledger_Type"
        Mast_Filter_Value = If(Prop_IsGroupMaster, 0, 1)
    End Sub

    ''' <summary>Writes the group path and group name of the row saved.</summary>
    Protected Overrides Sub After_Save(ByVal Code As Long)
        Dim Parent_Code As Long = CLng(Val(Con.GetValue_Params("Select ledger_parent_code from Mast_Acc_Ledger where Ledger_Code = @P0", Code) & ""))
        Dim Path As String = "P."
        Dim Parent_Name As String = ""
        If Parent_Code <> 0 Then
            Path = Con.GetValue_Params("Select Ledger_Parent from Mast_Acc_Ledger where Ledger_Code = @P0", Parent_Code) & ""
            If Path = "" Then Path = "P."
            Path &= Parent_Code & "."
            Parent_Name = Con.GetValue_Params("Select Ledger_Name from Mast_Acc_Ledger where Ledger_Code = @P0", Parent_Code) & ""
        End If
        Con.Execute_Params("Update Mast_Acc_Ledger set Ledger_Parent = @P1, Ledger_Parent_NAme = @P2 where Ledger_Code = @P0", Code, Path, Parent_Name)
    End Sub

End Class
