''' <summary>
''' Shows a list of active companies, paired with their active locations, for the user to pick. It
''' then exposes the chosen company's code, name, phone and TIN, and the location's code and name,
''' through read-only properties. OnShown loads the list, and a pick raises Lov_Selected.
''' Lov_Selected fills the details through Fill_Company_Details and Fill_Location_Details, saves
''' both codes to settings when the check box is ticked, and closes the form. Escape also closes the
''' form, but first falls back to code 1 for any code still at 0. The panels only get their final
''' positions from the shadowed Width and Height setters, so a caller should set both after
''' construction.
''' </summary>
Public Class Cls_MultiCompny : Inherits Form
    ''' <summary>
    ''' Zero means nothing has been chosen yet, and OnKeyDown tests for it for both the location and
    ''' the company code.
    ''' </summary>
    Private Prop_Loca_Code As Integer = 0
    Private Prop_Loca_Name As String = String.Empty
    Private Prop_Comp_Code As Integer = 0
    Private Prop_Comp_Name As String = String.Empty
    Private Prop_Comp_Phone As String = String.Empty
    Private Prop_Comp_Tin As String = String.Empty
    ''' <summary>
    ''' Pan_Top holds the painted title, Pan_Fill holds Pan_Lov, Pan_Lov holds the company list, and
    ''' Pan_Bot holds the default check box.
    ''' </summary>
    Dim Pan_Top As New Bp_Panel.Bp_Panel
    Dim Pan_Fill As New Bp_Panel.Bp_Panel
    Dim Pan_Lov As New Bp_Panel.Bp_Panel
    Dim Pan_Bot As New Bp_Panel.Bp_Panel
    Dim Lov_Comp As New ZendeNo.Bp_Lov
    Dim ChkDefault_Comp As New System.Windows.Forms.CheckBox
    Public ReadOnly Property MultiComp_Location_Code() As Integer
        Get
            Return Prop_Loca_Code
        End Get
    End Property
    Public ReadOnly Property MultiComp_Location_Name() As String
        Get
            Return Prop_Loca_Name
        End Get
    End Property
    Public ReadOnly Property MultiComp_Company_Code() As Integer
        Get
            Return Prop_Comp_Code
        End Get
    End Property
    Public ReadOnly Property MultiComp_Company_Name() As String
        Get
            Return Prop_Comp_Name
        End Get
    End Property
    Public ReadOnly Property MultiComp_Company_Phone() As String
        Get
            Return Prop_Comp_Phone
        End Get
    End Property
    Public ReadOnly Property MultiComp_Company_Tin() As String
        Get
            Return Prop_Comp_Tin
        End Get
    End Property
    ''' <summary>
    ''' Shadows the Form's Integer Width with a Long one so that setting it also stretches the
    ''' panels, the list and the check box; setting Width through a Form-typed reference runs the
    ''' base property and skips this layout.
    ''' </summary>
    Public Shadows Property Width() As Long
        Get
            Return MyBase.Width
        End Get
        Set(ByVal value As Long)
            MyBase.Width = value
            Pan_Top.Width = Me.ClientSize.Width
            ' The fill and bottom panels are one pixel narrower than the form's client area. Pan_Fill must be
            ' sized first, because the list takes the fill panel's client width.
            Pan_Fill.Width = Me.ClientSize.Width - 1
            Pan_Bot.Width = Me.ClientSize.Width - 1
            Pan_Lov.Width = Pan_Fill.ClientSize.Width
            With Lov_Comp
                ' The list and the check box both take Pan_Lov's width.
                .Width = Pan_Lov.Width
            End With
            With ChkDefault_Comp
                .Width = Lov_Comp.Width
            End With
        End Set
    End Property
    ''' <summary>
    ''' Shadows Height in the same way as Width, stacking Pan_Top, Pan_Fill and Pan_Bot from top to
    ''' bottom.
    ''' </summary>
    Public Shadows Property Height() As Long
        Get
            Return MyBase.Height
        End Get
        Set(ByVal value As Long)
            MyBase.Height = value
            ' The bottom panel is placed first because the fill panel's height runs down to its
            ' top. For example, with a client height of 400: Pan_Bot.Top is 360, and Pan_Fill runs from 30 to
            ' 360, so it is 330 high.
            With Pan_Bot
                .Top = Me.ClientSize.Height - .Height
            End With
            With Pan_Fill
                .Top = Pan_Top.Top + Pan_Top.Height
                .Height = Pan_Bot.Top - .Top
            End With
            Pan_Lov.Height = Pan_Fill.ClientSize.Height
            With Lov_Comp
                ' Leaves a 30 pixel strip under the list: if Pan_Lov's client height is 330 and
                ' the list's Top is 0, the list is 300 high.
                .Height = Pan_Lov.ClientSize.Height - 30 - .Top
            End With
        End Set
    End Property
    ''' <summary>
    ''' Builds the panel tree and the list settings; Pan_Fill and Pan_Bot get no Top or Height here,
    ''' which only the shadowed Height setter supplies.
    ''' </summary>
    Public Sub New()
        BackColor = UserColourBackColor
        ' KeyPreview lets the form's OnKeyDown see Escape even while the list has focus.
        Me.KeyPreview = True
        With Pan_Top
            .Height = 30
            .Top = 0
            .Left = 0
            .Parent = Me
            .BorderStyle = System.Windows.Forms.BorderStyle.None
            .BackColor = UserColourGridBackSelectColor
            .BackColour1 = UserColourGridBackSelectColor
            .BackColour2 = UserColourBackColor
            .GradientMode = System.Drawing.Drawing2D.LinearGradientMode.Horizontal
            ' Only the top panel gets the title, drawn by Pan_Paint.
            AddHandler .Paint, AddressOf Pan_Paint
        End With

        With Pan_Bot
            .Left = 0
            .Height = 40
            .Parent = Me
            .BackColor = UserColourTextBackColor
            .BackColour1 = UserColourTextBackColor
            .BackColour2 = UserColourBackColor
            .GradientMode = System.Drawing.Drawing2D.LinearGradientMode.Vertical
        End With

        With Pan_Fill
            .Left = 0
            .Parent = Me
            .BackColor = UserColourTextBackColor
            .BackColour1 = UserColourTextBackColor
            .BackColour2 = UserColourTextBackColor
            .GradientMode = System.Drawing.Drawing2D.LinearGradientMode.Vertical
        End With
        With Pan_Lov
            .Parent = Pan_Fill
            .Top = 0
            .Left = 0
        End With
        With Lov_Comp
            .Name = "Lov_Comp"
            .Parent = Pan_Lov
            .Top = 0
            .Left = 0
            .Visible = True
            .Display_SearchFilter = False
            .Show_Data_not_Found = False
            .Mast_Lov.BorderStyle = System.Windows.Forms.BorderStyle.None
            .Pan_Top.BorderStyle = System.Windows.Forms.BorderStyle.None
            ' Selected drives the whole pick: Lov_Selected reads the current row, fills the
            ' properties and closes the form.
            AddHandler .Selected, AddressOf Lov_Selected
        End With
        With ChkDefault_Comp
            .Name = "ChkDefault_Comp"
            .Parent = Pan_Bot
            ' With the panel 40 high, this puts the box's bottom edge 2 pixels above the panel's
            ' bottom.
            .Top = Pan_Bot.Height - .Height - 2
            .Left = 5
            .BackColor = Color.Transparent
            .Text = "&1. Set as Default while Login"
            .Checked = False
        End With
        Lov_Comp.TabIndex = 0
    End Sub
    Private Sub ExitScreen()
        Me.Close()
    End Sub
    Protected Overrides Sub OnShown(ByVal e As System.EventArgs)
        ' The query and columns are set here rather than in New, so the data loads when the form
        ' first appears, and focus then goes to the list.
        With Lov_Comp
            Sql = "Select Comp_Name, Comp_Code"
            Sql += ", Loca_Name, Loca_Code"
            Sql += " from Mast_Company "
            ' Because of the inner join, a company with no active location is not listed, and a
            ' company with several active locations appears once per location.
            Sql += " inner join Mast_Location on Loca_Comp_Code = Comp_Code and Loca_Status = 1"
            Sql += " where Comp_Status = 1"
            .Sql_Query = Sql
            .DataTableName = "Select_Company_Master"
            ' The four comma-separated entries match the four selected columns, and the widths sum
            ' to 1 in both layouts: 1,0,0,0 normally, or 0.6,0,0.4,0 with multi-location on.
            .Column_Caption = "Company,,,"
            .Column_Width = "1,0,0,0"
            If Inst_Module_Multi_Location = True Then
                .Column_Caption = "Company,,Location,"
                .Column_Width = "0.6,0,0.4,0"
            End If
            .Column_Sort = "Comp_Name"
            .SetTheme()
            .Display()
            .Focus()
        End With
        MyBase.OnShown(e)
    End Sub
    Protected Overrides Sub OnKeyDown(ByVal e As System.Windows.Forms.KeyEventArgs)
        If e.KeyCode = Keys.Escape Then
            ' Escape without a pick still leaves values set: a code of 0 is passed on, and both
            ' fill methods turn it into 1, so the company falls back to the licensed details.
            If Prop_Comp_Code = 0 Then Call Fill_Company_Details(Prop_Comp_Code)
            If Prop_Loca_Code = 0 Then Call Fill_Location_Details(Prop_Loca_Code)
            ' Suppressing the key keeps it from reaching the focused control as well.
            e.SuppressKeyPress = True
            e.Handled = True
            Call ExitScreen()
        End If
        MyBase.OnKeyDown(e)
    End Sub
    Sub Pan_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs)
        Using Sf As New StringFormat
            Sf.Alignment = StringAlignment.Near
            Sf.LineAlignment = StringAlignment.Near
            Dim Wrd As String = "SELECT COMPANY"
            Dim Spacing As String = " "
            ' Puts a space between every character, so the heading becomes letter-spaced, with
            ' three spaces where the single space was.
            Wrd = String.Join(Spacing, Array.ConvertAll(Wrd.ToCharArray, Function(c) c.ToString))
            Using Fnt As New System.Drawing.Font("Garamond", 16, FontStyle.Bold, GraphicsUnit.Point, CType(0, Byte)), BrBlack As New SolidBrush(Color.Black), BrWhite As New SolidBrush(Color.White)
                ' The text is drawn in black one pixel right and down, then in white on top, which
                ' gives it a drop shadow.
                e.Graphics.DrawString(Wrd, Fnt, BrBlack, 10, 5, Sf)
                e.Graphics.DrawString(Wrd, Fnt, BrWhite, 9, 4, Sf)
            End Using
        End Using
    End Sub
    Private Sub Lov_Selected(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            ' sender is late bound here, and the code expects the list's grid with RowCount,
            ' CurrentRow and Item; each guard exits without closing when there is no usable row.
            With sender
                If .RowCount = 0 Then Exit Sub
                If .CurrentRow Is Nothing Then Exit Sub
                If Val(.CurrentRow.Index) < 0 Then Exit Sub
                ' The codes come from the row's Comp_Code and Loca_Code columns, which the query
                ' selects but the captions leave blank.
                Prop_Comp_Code = Val(.Item("Comp_Code", .CurrentRow.Index).Value)
                Prop_Loca_Code = Val(.Item("Loca_Code", .CurrentRow.Index).Value)

                Call Fill_Company_Details(Prop_Comp_Code)
                Call Fill_Location_Details(Prop_Loca_Code)
                ' The pick is written to user settings (001's, which the login reads) only when the
                ' box is ticked. Otherwise it lasts only for this form instance.
                If ChkDefault_Comp.Checked = True Then
                    Mibevan.My.Settings.Comp_Code = Prop_Comp_Code
                    Mibevan.My.Settings.Loca_Code = Prop_Loca_Code
                    Mibevan.My.Settings.Save()
                End If
                Call ExitScreen()
            End With
        Catch ex As Exception
            ' Any failure is shown in a message, and the form stays open.
            Bp_Confirm(ex.Message, "Lov_Selected", MessageBoxIcon.Error)
        End Try
    End Sub
    ''' <summary>
    ''' Codes of 1 and below are served from the license object without a query, while higher codes
    ''' read Mast_Company and take the first row whose Comp_Code matches; for example, 0 becomes 1
    ''' and yields the licensed name, phone and TIN.
    ''' </summary>
    Sub Fill_Company_Details(ByVal Comp_Code As Integer)
        Dim Dv_Tmp As New DataView
        If Comp_Code <= 0 Then Comp_Code = 1
        If Comp_Code > 1 Then
            Sql = "Select * from Mast_Company"
            ' The named table is removed and filled again, so each call works on a fresh read of
            ' the whole table, which the DataView then filters in memory.
            Con.Remove_DataTable("Fill_Company_Details", False)
            Con.Fill_DataSet(Sql, "Fill_Company_Details", False)
            Dv_Tmp = New DataView(Con_DataSet.Tables("Fill_Company_Details"), "Comp_Code = " & Comp_Code, "", DataViewRowState.CurrentRows)
            With Dv_Tmp
                Prop_Comp_Code = Comp_Code
                Prop_Comp_Name = Trim(.Item(0).Item("Comp_Name").ToString & "")
                Prop_Comp_Phone = Trim(.Item(0).Item("Comp_Phone").ToString & "")
                Prop_Comp_Tin = Trim(.Item(0).Item("Comp_Tin").ToString & "")
            End With
        Else
            Prop_Comp_Code = Comp_Code
            Prop_Comp_Name = MyLic.License_Comp_Name
            Prop_Comp_Phone = MyLic.License_Comp_Phone
            Prop_Comp_Tin = MyLic.License_Comp_Tin
        End If
    End Sub
    ''' <summary>
    ''' Unlike the company method, every code, including 1, is looked up in Mast_Location; when no
    ''' row matches, the code is still stored but Prop_Loca_Name keeps its earlier value.
    ''' </summary>
    Sub Fill_Location_Details(ByVal Loca_Code As Integer)
        Dim Dv_Tmp As New DataView
        If Loca_Code <= 0 Then Loca_Code = 1
        Sql = "Select * from Mast_Location"
        Con.Remove_DataTable("Fill_Location_Details", False)
        Con.Fill_DataSet(Sql, "Fill_Location_Details", False)
        Dv_Tmp = New DataView(Con_DataSet.Tables("Fill_Location_Details"), "Loca_Code = " & Loca_Code, "", DataViewRowState.CurrentRows)
        With Dv_Tmp
            Prop_Loca_Code = Loca_Code
            If Dv_Tmp.Count > 0 Then Prop_Loca_Name = Trim(.Item(0).Item("Loca_Name").ToString & "")
        End With
    End Sub
End Class
