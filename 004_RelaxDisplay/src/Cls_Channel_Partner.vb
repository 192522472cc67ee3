' Derives a partner's white-label settings from its id. Setting Partner_Id stores the id and
' immediately runs Assign_Value, which fills the colour theme, company name, tag,
' update-restriction flag and background image name. The read-only properties then expose those
' values. Until Partner_Id is set, they return the field defaults: Nothing strings, False, and 0
' for the theme.
Imports ZendeNo.Cls_ColorTheme

Public Class Cls_Channel_Partner
    Private Prop_Partner_Id As String

    Private Prop_Partner_ColourTheme As Color_Theme

    Private Prop_Partner_WhiteLabel_Company_Name As String
    Private Prop_Partner_WhiteLabel_Company_Tag As String
    Private Prop_Partner_Master_Update_Restrict As Boolean
    Private Prop_Partner_BackGroundImage As String
    Public Property Partner_Id() As String
        Get
            Partner_Id = Prop_Partner_Id
        End Get
        Set (ByVal Value As String )
            Prop_Partner_Id = Value
            ' Every assignment recomputes all derived fields, even one that repeats the same id,
            ' so the id setter is the only way those fields change.
            Assign_Value()
        End Set
    End Property

    ''' <summary>
    ''' Exposes the Color_Theme enum as its underlying Integer value.
    ''' </summary>
    Public ReadOnly Property Partner_ColourTheme() As Integer
        Get
            Partner_ColourTheme = Prop_Partner_ColourTheme
        End Get
    End Property

    Public ReadOnly Property Partner_WhiteLabel_Company_Name() As String
        Get
            Partner_WhiteLabel_Company_Name = Prop_Partner_WhiteLabel_Company_Name
        End Get
    End Property

    Public ReadOnly Property Partner_WhiteLabel_Company_Tag() As String
        Get
            Partner_WhiteLabel_Company_Tag = Prop_Partner_WhiteLabel_Company_Tag
        End Get
    End Property


    Public ReadOnly Property Partner_Master_Update_Restrict() As Boolean
        Get
            Partner_Master_Update_Restrict = Prop_Partner_Master_Update_Restrict
        End Get
    End Property

    Public ReadOnly Property Partner_BackGroundImage() As String
        Get
            Partner_BackGroundImage = Prop_Partner_BackGroundImage
        End Get
    End Property

    Sub Assign_Value()

        'To create a Dynamic Logo
        Prop_Partner_BackGroundImage = "BP_" & Prop_Partner_Id

        Select Case Prop_Partner_Id
            'For MibeVan Solutions
            Case "002"
                Prop_Partner_ColourTheme = Color_Theme.Default_Theme
                Prop_Partner_WhiteLabel_Company_Name = "MibeVan Solutions"
                Prop_Partner_WhiteLabel_Company_Tag = "Simple solution for complete business"
                Prop_Partner_Master_Update_Restrict = False

            Case "003"
                Prop_Partner_ColourTheme = Color_Theme.Premium_Theme
                Prop_Partner_WhiteLabel_Company_Name = ""
                Prop_Partner_WhiteLabel_Company_Tag = ""
                Prop_Partner_Master_Update_Restrict = True

            Case "004"
                Prop_Partner_ColourTheme = Color_Theme.Default_Theme
                Prop_Partner_WhiteLabel_Company_Name = ""
                Prop_Partner_WhiteLabel_Company_Tag = ""
                Prop_Partner_Master_Update_Restrict = False

            ' Any id not listed gets the same values as '002', including Nothing or an empty
            ' string. Its image name is then overwritten with 'BP_002', so an id such as '009'
            ' never produces 'BP_009'.
            Case Else
                Prop_Partner_ColourTheme = Color_Theme.Default_Theme
                Prop_Partner_WhiteLabel_Company_Name = "MibeVan Solutions"
                Prop_Partner_WhiteLabel_Company_Tag = "Simple solution for complete business"
                Prop_Partner_Master_Update_Restrict = False

                Prop_Partner_BackGroundImage = "BP_002"
        End Select


    End Sub

End Class
