Module Mod_ColourThemes
	''' <summary>
	''' Copies every theme colour into the shared UserColour variables. Run it before SetThemes,
	''' which only reads those variables.
	''' </summary>
	Public Sub SetColor()

		' The theme name must be set on C before any colour is read from it.
		Dim C As New ZendeNo.Cls_ColorTheme

		' These two are fixed and do not follow Def_MyColour.
		UserColourCode = "Indian Blue"      '<==== For Future Reference
		UserColourImage = "Iblue.gif"       '<==== For Future Reference

		'If Checking WHETHER CLIENT SYSTEM DB PARAMETER is changed.....
		C.UserColourTheme = Def_MyColour

		'THESE ARE COLORS FOR GENERAL FORM/MDI  BACKGROUND & BUTTON BACKGOUND COLOR LOADING....
		UserColourBackColor = C.UserColourBackColor

		'THIS SHOULD NOT BE USED IF SETTHEMES FUNCTION IS USED TO SET COMMAND BUTTON COLOR
		UserColourCommandBackColor = C.UserColourCommandBackColor

		'THESE ARE TEXTBOX COLORS
		UserColourTextBackColor = C.UserColourTextBackColor
		UserColourTextForeColor = C.UserColourTextForeColor
		UserColourTextFocusBackColor = C.UserColourTextFocusBackColor
		UserColourTextFocusForeColor = C.UserColourTextFocusForeColor

		'THESE ARE CHECKBOX COLORS
		UserColourCheckBoxBackColor = C.UserColourCheckBoxBackColor
		UserColourCheckBoxForeColor = C.UserColourCheckBoxForeColor

		'THESE ARE OPTION BUTTON COLORS
		UserColourOptionButtonBackColor = C.UserColourOptionButtonBackColor
		UserColourOptionButtonForeColor = C.UserColourOptionButtonForeColor

		'THESE ARE LISTVIEW COLORS
		UserColourListViewBackColor = C.UserColourListViewBackColor
		UserColourListViewForeColor = C.UserColourListViewForeColor

		'THESE ARE LABEL COLORS
		UserColourLabelBackColor = C.UserColourLabelBackColor
		UserColourLabelForeColor = C.UserColourLabelForeColor

		'THESE ARE BOLD LABEL OR HEADINGS COLORS
		UserColourBoldBackColor = C.UserColourBoldBackColor
		UserColourBoldForeColor = C.UserColourBoldForeColor

		'THESE ARE LIST COLORS
		UserColourListBackColor = C.UserColourListBackColor
		UserColourListForeColor = C.UserColourListForeColor

		'Grid Colors
		UserColourGridBackColor = C.UserColourGridBackColor
		UserColourGridBackGroundColor = C.UserColourGridBackGroundColor
		UserColourGridBackFixedColor = C.UserColourGridBackFixedColor
		UserColourGridBackSelectColor = C.UserColourGridBackSelectColor
		UserColourGridForeColor = C.UserColourGridForeColor
		UserColourGridForeFixedColor = C.UserColourGridForeFixedColor
		UserColourGridForeSelectColor = C.UserColourGridForeSelectColor
		UserColourGridLineColor = C.UserColourGridLineColor
		UserColourGridLineFixedColor = C.UserColourGridLineFixedColor
		UserColourGridAlternateRow1Color = C.UserColourGridAlternateRow1Color
		UserColourGridAlternateRow2Color = C.UserColourGridAlternateRow2Color
		UserColourGridInvBackFixedColor = C.UserColourGridInvBackFixedColor
		UserColourGridInvForeFixedColor = C.UserColourGridInvForeFixedColor

		UserColourStatusBarBackColor = C.UserColourStatusBarBackColor
		UserColourStatusBarForeColor = C.UserColourStatusBarForeColor
	End Sub
	''' <summary>
	''' Recurses only into Panel, GroupBox and TabControl. TabPage derives from Panel, so tab pages
	''' are reached too. Controls inside any other container keep their colours.
	''' </summary>
	Public Sub SetThemes(ByVal MyFrm As Control, Optional ByVal Apply_TextBox As Boolean = True, Optional ByVal Apply_Button As Boolean = True)
		'            1) Panel
		'            2) Group box
		'            3) All Buttons
		'            4) Text boxes
		'            5) And Applying All Named Colours to Form background,Grid Background,Form Label  ETC
		Dim ctl As Control
		MyFrm.BackColor = UserColourBackColor '<======= Applying User COlour Theme to FORM BackGround

		For Each ctl In MyFrm.Controls
			' A nested container gets the form background colour, because the recursive call sets
			' it first.
			If TypeOf ctl Is Panel Then SetThemes(ctl, Apply_TextBox, Apply_Button)
			If TypeOf ctl Is GroupBox Then SetThemes(ctl, Apply_TextBox, Apply_Button)
			If TypeOf ctl Is TabControl Then SetThemes(ctl, Apply_TextBox, Apply_Button)

			'If Apply_Button Is Command Button
			If Apply_Button And TypeOf ctl Is Button Then
				CType(ctl, Button).FlatStyle = FlatStyle.Flat
				CType(ctl, Button).ImageAlign = ContentAlignment.MiddleLeft
				ctl.BackColor = UserColourCommandBackColor '<= Applying User COlour Theme to Button BackGround
			End If

			' If Apply_TextBox IsText Box Or Combo Box
			If Apply_TextBox And (TypeOf ctl Is TextBox Or TypeOf ctl Is ComboBox) Then
				ctl.ForeColor = UserColourTextForeColor
				ctl.BackColor = UserColourTextBackColor
			End If

			' Is Data Grid
			If TypeOf ctl Is DataGridView Then
				With CType(ctl, DataGridView)
					.RowHeadersBorderStyle = DataGridViewHeaderBorderStyle.[Single]
					.ColumnHeadersBorderStyle = DataGridViewHeaderBorderStyle.[Single]
					.CellBorderStyle = DataGridViewCellBorderStyle.[Single]
					.ColumnHeadersDefaultCellStyle.BackColor = ModCommon_Variables.UserColourGridBackFixedColor
					.ColumnHeadersDefaultCellStyle.ForeColor = ModCommon_Variables.UserColourGridForeFixedColor
					.RowHeadersDefaultCellStyle.BackColor = UserColourLabelBackColor
					.RowHeadersDefaultCellStyle.ForeColor = UserColourLabelForeColor
					' Selection colours match the normal ones, so selecting a row does not
					' recolour its header.
					.RowHeadersDefaultCellStyle.SelectionBackColor = UserColourLabelBackColor
					.RowHeadersDefaultCellStyle.SelectionForeColor = UserColourLabelForeColor
					' Only selection colours are set for rows. Normal cell colours are left as
					' they are.
					.RowsDefaultCellStyle.SelectionBackColor = UserColourGridBackSelectColor
					.RowsDefaultCellStyle.SelectionForeColor = ModCommon_Variables.UserColourGridForeSelectColor
					.BackgroundColor = UserColourGridBackGroundColor
					.GridColor = UserColourGridLineColor
				End With
			End If
		Next ctl
	End Sub

End Module
