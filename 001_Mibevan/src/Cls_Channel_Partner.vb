' Maps a channel partner id to branding settings: a colour theme, a white-label company name and
' tag, a flag that restricts master updates, and a background image key. The only trigger is
' setting Partner_Id, which runs Assign_Value and fills every read-only property at once. If the
' properties are read before an id is set, they return Nothing, 0 or False.
Imports System.Data.SqlClient
Imports ZendeNo.Cls_ColorTheme

Public Class Cls_Channel_Partner

    Private Prop_Partner_Id As String

    ''' <summary>
    ''' Kept as the Color_Theme enum but exposed by Partner_ColourTheme as its Integer value.
    ''' </summary>
    Private Prop_Partner_ColourTheme As Color_Theme
    Private Prop_Partner_WhiteLabel_Company_Name As String
    Private Prop_Partner_WhiteLabel_Company_Tag As String
    Private Prop_Partner_Master_Update_Restrict As Boolean
    Private Prop_Partner_BackGroundImage As String

    Public Property Partner_Id() As String
        Get
            Partner_Id = Prop_Partner_Id
        End Get
        Set(ByVal value As String)
            Prop_Partner_Id = value
            Assign_Value()
        End Set
    End Property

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

    ''' <summary>
    ''' The image key is built first as "BP_" plus the id, so "004" gives "BP_004", and only Case
    ''' Else overrides it. The method is public, so calling it again re-applies the values for the
    ''' current id.
    ''' </summary>
    Sub Assign_Value()
        Prop_Partner_BackGroundImage = "BP_" & Prop_Partner_Id
        ' Ids are matched as exact strings, so "2" or " 002" fall through to Case Else.
        Select Case Prop_Partner_Id
            Case "002"
                Prop_Partner_ColourTheme = Color_Theme.Blue
                Prop_Partner_WhiteLabel_Company_Name = "MibeVan Solutions"
                Prop_Partner_WhiteLabel_Company_Tag = "Simple solution for complete business"
                Prop_Partner_Master_Update_Restrict = False

            ' "003" is the only id that sets the master-update restriction to True. It and "004"
            ' leave the white-label name and tag empty.
            Case "003"
                Prop_Partner_ColourTheme = Color_Theme.Lighter_Gray
                Prop_Partner_WhiteLabel_Company_Name = ""
                Prop_Partner_WhiteLabel_Company_Tag = ""
                Prop_Partner_Master_Update_Restrict = True


            Case "004"
                Prop_Partner_ColourTheme = Color_Theme.Blue
                Prop_Partner_WhiteLabel_Company_Name = ""
                Prop_Partner_WhiteLabel_Company_Tag = ""
                Prop_Partner_Master_Update_Restrict = False

            ' Any other id, including an empty or unset one, gets the same settings as "002". Its
            ' image key is also forced to "BP_002", so "007" yields "BP_002", not "BP_007".
            Case Else

                Prop_Partner_ColourTheme = Color_Theme.Blue
                Prop_Partner_WhiteLabel_Company_Name = "MibeVan Solutions"
                Prop_Partner_WhiteLabel_Company_Tag = "Simple solution for complete business"
                Prop_Partner_Master_Update_Restrict = False
                Prop_Partner_BackGroundImage = "BP_002"


        End Select
    End Sub

End Class
