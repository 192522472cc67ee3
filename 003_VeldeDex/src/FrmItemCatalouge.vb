' Shows a full-screen catalogue of item images kept as JPEG files in one folder (Image_Target_Dir
' joined with Image_Target_SubDir), lets the user add more images from disk, preview any of them
' at a chosen zoom, and write the whole set back. The caller sets the properties before showing
' the form. Load reads the titles to lay out the controls, and Shown then fills the left panel
' with one stacked PictureBox per file, or opens the file picker when the folder does not exist.
' Clicking a thumbnail renders a scaled copy into the preview box, and the zoom bar re-renders it.
' Update empties the folder and saves every thumbnail as a numbered JPEG, and the Loading_Images
' flag keeps Update and exit from running while the load loop is still pumping messages.
Imports System.Drawing.Drawing2D

Public Class FrmItemCatalouge
    Private lbltitle As New Label
    Private butselect As New CButtonLib.CButton
    Private WithEvents pnlimages As New Panel
    Private pnlBitmap As New Panel
    Private pictgap As New PictureBox
    Private picbzoomcap As New PictureBox
    Private picBox As New PictureBox
    ''' <summary>
    ''' Remembers the thumbnail last clicked so the zoom bar can re-render it; it starts as an
    ''' unattached box with no image, which makes Object_Scroll do nothing until a thumbnail is
    ''' clicked.
    ''' </summary>
    Private Thum_Control As New PictureBox
    Private ThumbNail_0 As New PictureBox
    Private lblzoom As New Label
    Private lbluploadpath As New Label
    Private Pnlcommon As New Panel
    Private pnlbutton As New Panel
    Dim Prop_Head_Title As String
    Dim Prop_Sub_Title As String
    Dim Prop_Target_Dir As String
    Dim Prop_Target_SubDir As String
    Dim Prop_Target_FileName As String
    Dim Prop_Img_upload_mandatory As Boolean
    ''' <summary>
    ''' True while Load_Images is adding boxes; because that loop calls DoEvents, Escape or button
    ''' clicks can run mid-load, so ExitScreen and update_data return at once while this is set.
    ''' Load_Images clears it in its Finally.
    ''' </summary>
    Dim Loading_Images As Boolean


    ''' <summary>
    ''' Caption passed to Set_FormHead_Label; it is read only in DesignForm, so it must be set
    ''' before the form loads.
    ''' </summary>
    Public Property Image_Head_Title() As String
        Get
            Return Prop_Head_Title
        End Get
        Set(ByVal Value As String)
            Prop_Head_Title = Value
        End Set
    End Property

    ''' <summary>
    ''' Text of lblitemname, also read only in DesignForm.
    ''' </summary>
    Public Property Image_Sub_Title() As String
        Get
            Return Prop_Sub_Title
        End Get
        Set(ByVal Value As String)
            Prop_Sub_Title = Value
        End Set
    End Property

    ''' <summary>
    ''' Folder root; the images live in this folder joined by a backslash with Image_Target_SubDir,
    ''' and every method rebuilds that path the same way.
    ''' </summary>
    Public Property Image_Target_Dir() As String
        Get
            Return Prop_Target_Dir
        End Get
        Set(ByVal Value As String)
            Prop_Target_Dir = Value
        End Set
    End Property

    Public Property Image_Target_SubDir() As String
        Get
            Return Prop_Target_SubDir
        End Get
        Set(ByVal Value As String)
            Prop_Target_SubDir = Value
        End Set
    End Property

    ''' <summary>
    ''' Prefix for thumbnail control names (prefix_0, prefix_1, ...) and for saved files
    ''' (prefix_1.jpg, prefix_2.jpg, ...).
    ''' </summary>
    Public Property Image_Target_FileName() As String
        Get
            Return Prop_Target_FileName
        End Get
        Set(ByVal Value As String)
            Prop_Target_FileName = Value
        End Set
    End Property

    ''' <summary>
    ''' When True, ExitScreen leaves closing to Validate_all, which requires at least one thumbnail
    ''' and an existing target folder.
    ''' </summary>
    Public Property Image_Upload_Mandatory() As Boolean
        Get
            Return Prop_Img_upload_mandatory
        End Get
        Set(ByVal Value As Boolean)
            Prop_Img_upload_mandatory = Value
        End Set
    End Property

    Private Sub FrmItemCatalouge_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        Try
            If e.KeyCode = Keys.Escape Then
                ExitScreen()
            End If

        Catch ex As Exception
            ShowErrorMsg(Me.Name, "FrmItemCatalouge_KeyDown", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    Private Sub FrmItemCatalouge_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            ' KeyPreview lets the form see Escape even when a child control has focus.
            Me.KeyPreview = True
            Me.FormBorderStyle = FormBorderStyle.None
            ' The form is made borderless and maximized before DesignForm, so the layout below is
            ' computed from the maximized client size.
            Me.WindowState = FormWindowState.Maximized
            SetThemes(Me, True, True)
            DesignForm()
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "FrmItemCatalouge_Load", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    Private Sub FrmItemCatalouge_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        Try
            ' Loading runs on Shown rather than Load, so the form is already on screen while the
            ' boxes are added one by one.
            Load_Images()
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "FrmItemCatalouge_Shown", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    Private Sub ButNewupload_Click(sender As Object, e As EventArgs) Handles ButNewupload.Click
        Upload_newimages()
    End Sub

    Private Sub Zoombar_ValueChanged(sender As Object, e As EventArgs) Handles Zoombar.ValueChanged
        ' Only the label follows the value here. Re-rendering the preview happens in
        ' Object_Scroll, which the trackbar raises for user moves but not for the Value set in
        ' DesignForm.
        lblzoom.Text = Zoombar.Value & "%"
    End Sub

    Private Sub Butexit_Click(sender As Object, e As EventArgs) Handles Butexit.Click
        ExitScreen()
    End Sub

    Private Sub Butupdt_Click(sender As Object, e As EventArgs) Handles Butupdt.Click
        update_data()
    End Sub


#Region "Designing Form"
    ''' <summary>
    ''' Lays out every control by position and size relative to its parent; the order matters
    ''' because later controls read the Top, Height and Right of earlier ones.
    ''' </summary>
    Public Sub DesignForm()
        Try
            Call Set_FormHead_Label(LblFormHead, Me.Width, Prop_Head_Title)

            With Pnlhead
                .Left = .Parent.ClientSize.Width * 0.001
                .Top = LblFormHead.Top + LblFormHead.Height + 0.5
                .Width = Me.Width - 2
                .BorderStyle = BorderStyle.FixedSingle
                .ForeColor = Color.Black
                .BackColor = Color.White
            End With

            With lblitemname
                .Text = Prop_Sub_Title
                .Font = New Font("verdana", 9, FontStyle.Bold)
                .Left = .Parent.ClientSize.Width * 0.01
                .Top = .Parent.ClientSize.Height * 0.1
                .AutoSize = False
                .Height = 30
                .Width = 600
                .TextAlign = ContentAlignment.MiddleLeft
            End With

            With Lbloutputitemname
                .Parent = Me.Pnlhead
                .Text = "This is item Name"
                .Font = New Font("verdana", 9, FontStyle.Bold)
                .Left = lblitemname.Right + 5
                .Top = lblitemname.Top
                .AutoSize = False
                .Width = 200
                .Height = 30
                .TextAlign = ContentAlignment.MiddleLeft
                .Visible = False
            End With

            With pnlimages
                .Parent = Me
                .Left = .Parent.ClientSize.Width * 0.0002
                .Top = Pnlhead.Top + Pnlhead.Height
                ' Pnlcommon is positioned only in the next block, so this width is whatever
                ' Pnlcommon holds at this point; Pnlcommon then takes the rest of the form to the
                ' right of pnlimages.
                .Width = Pnlcommon.Width
                .Height = .Parent.ClientSize.Height - (.Top + 1)
                .BackColor = Color.White
                .BorderStyle = BorderStyle.FixedSingle
                .AutoScroll = True
            End With

            With Pnlcommon
                .Parent = Me
                .Left = pnlimages.Right - 1
                .Top = pnlimages.Top
                .Width = .Parent.ClientSize.Width - (.Left + 1)
                .BackColor = Color.AliceBlue
                .BorderStyle = BorderStyle.FixedSingle
                .Height = pnlimages.Height
            End With

            With pnlBitmap
                .Parent = Pnlcommon
                .BackColor = Color.AliceBlue
                .BorderStyle = BorderStyle.None
                .Dock = DockStyle.Fill
            End With

            ' pnlBitmap fills Pnlcommon while pnlbutton is docked to the bottom at 30% of
            ' Pnlcommon's height; the dock decides the final position, not the Left and Top set
            ' here.
            With pnlbutton
                .Parent = Pnlcommon
                .Left = 0
                .Top = pnlBitmap.Height + 1
                .Height = .Parent.ClientSize.Height * 0.3
                .BackColor = Color.White
                .BorderStyle = BorderStyle.None
                .Dock = DockStyle.Bottom
            End With

            ' pictgap and picbzoomcap are sized but created hidden.
            With pictgap
                .Parent = Me
                .Top = Pnlhead.Top + Pnlhead.Height
                .Width = Pnlhead.Width
                .Left = Pnlhead.Left
                .Height = pnlimages.Top - .Top
                .BackColor = Color.SteelBlue
                .Visible = False
            End With


            With picbzoomcap
                .Parent = Me
                .Top = pnlBitmap.Top
                .Left = pnlimages.Right
                .Width = pnlBitmap.Left - pnlimages.Right
                .Height = pnlimages.Height + 2
                .BackColor = Color.SteelBlue
                .Visible = False
            End With

            With lbluploadpath
                .Parent = Me.pnlbutton
                .Left = 10
                .Font = New Font("verdana", 7, FontStyle.Regular)
                .Top = 20
                .Width = pnlbutton.Width
                .AutoSize = False
                .Height = 20
                .Text = ""
            End With

            With Zoombar
                .Parent = pnlbutton
                .Left = .Parent.ClientSize.Width * 0.05
                .Width = .Parent.ClientSize.Width * 0.8
                .Height = 30
                .Top = lbluploadpath.Top + lbluploadpath.Height + 30
                .TickStyle = TickStyle.Both
                ' The range 2 to 100 is the percentage of the source image's size used for the
                ' preview; the initial 10 shows an 800x600 image as 80x60.
                .Minimum = 2
                .Maximum = 100
                .Value = 10
            End With

            ' Buttons sit along the bottom of pnlbutton: Select Image at the left, Exit at the
            ' right edge, and Update just left of Exit, each a tenth of the panel wide.
            With ButNewupload
                .Parent = pnlbutton
                .Text = "Select Image"
                .Left = 5
                .Height = 26
                .Top = pnlbutton.ClientSize.Height - (.Height + 5)
                .Width = .Parent.ClientSize.Width * 0.1
                .FlatStyle = FlatStyle.Standard
                .BackColor = Color.White
            End With

            With Butexit
                .Parent = Me.pnlbutton
                .Text = "Exit"
                .Width = ButNewupload.Width
                .Left = pnlbutton.ClientSize.Width - (.Width + 5)
                .Top = ButNewupload.Top
                .FlatStyle = FlatStyle.Standard
                .BackColor = Color.White
                .Height = ButNewupload.Height
            End With

            With Butupdt
                .Parent = Me.pnlbutton
                .Text = "Update"
                .Width = ButNewupload.Width
                .Left = Butexit.Left - (.Width + 2)
                .Top = ButNewupload.Top
                .FlatStyle = FlatStyle.Standard
                .BackColor = Color.White
                .Height = ButNewupload.Height
            End With


            ' The preview box; Resize_Image later sets its size to that of the zoomed image, so
            ' these dimensions hold only until the first click.
            With picBox
                .Parent = Me.pnlBitmap
                .Left = pnlBitmap.Left + 5
                .Top = pnlBitmap.Top + 5
                .Width = pnlBitmap.Width
                .BackColor = Color.AliceBlue
                .Height = pnlBitmap.Height
                .BorderStyle = BorderStyle.None
                .BackColor = Color.White
            End With

            With lblzoom
                .Parent = Me.pnlbutton
                .Left = Zoombar.Right + 15
                .Width = 20 * 4.0F
                .Font = New Font("Verdana", 10, FontStyle.Bold)
                .Top = Zoombar.Top + 3
                .AutoSize = False
                .Height = 20
                .TextAlign = ContentAlignment.MiddleLeft
                .Text = Zoombar.Value & "%"
            End With


        Catch ex As Exception
            ShowErrorMsg(Me.Name, "DesignForm", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub
#End Region


#Region "Image Uploading Functions "

    ''' <summary>
    ''' Adds one PictureBox per *.jpg file in the target folder, in the order GetFiles returns them;
    ''' with no folder it falls back to the file picker.
    ''' </summary>
    Private Sub Load_Images()
        Try
            Dim sTarget_Image As String

            sTarget_Image = Prop_Target_Dir & "\" & Prop_Target_SubDir

            If IO.Directory.Exists(sTarget_Image) Then
                Loading_Images = True
                Dim di As New IO.DirectoryInfo(sTarget_Image)
                Dim diar2 As IO.FileInfo() = di.GetFiles("*.jpg")

                Dim dra As IO.FileInfo
                For Each dra In diar2
                    Dim ppictb1 As New PictureBox
                    Dim pviously As Object
                    ' Boxes are named prefix_N, with N the count before adding, so the previous
                    ' box is found by prefix_(count-1); VB applies the minus before the ampersand.
                    ' For the first box this key is prefix_-1, which finds nothing, but that
                    ' branch does not use it.
                    pviously = pnlimages.Controls(Prop_Target_FileName & "_" & pnlimages.Controls.Count - 1)
                    With ppictb1
                        .Name = Prop_Target_FileName & "_" & pnlimages.Controls.Count
                        .Parent = pnlimages
                        .AllowDrop = True
                        ' Count is 1 once the first box is parented, and that box becomes a square
                        ' the panel's width less 3, placed at 2,2. Each later box copies the
                        ' previous one's size and goes 10 px below it; with width 300, the second
                        ' box sits at Top 2+300+10=312.
                        If pnlimages.Controls.Count = 1 Then
                            .Top = 2
                            .Left = 2
                            .Width = .Parent.ClientSize.Width - 3
                            .Height = .Width
                        Else
                            .Top = pviously.Top + pviously.Height + 10
                            .Left = pviously.left
                            .Height = pviously.height
                            .Width = pviously.width
                        End If
                        .SizeMode = PictureBoxSizeMode.StretchImage
                        .ImageLocation = sTarget_Image & "\" & dra.Name
                        ' Tag keeps the source path. update_data reads the pixels from Image, and
                        ' from this path only while the file is not read yet.
                        .Tag = sTarget_Image & "\" & dra.Name
                        .BorderStyle = BorderStyle.FixedSingle
                        AddHandler ppictb1.Click, AddressOf PictureBox_Click
                        ' DoEvents lets the form paint each box as it is added, but it also lets
                        ' keystrokes and clicks run, which is why ExitScreen and update_data check
                        ' Loading_Images.
                        System.Windows.Forms.Application.DoEvents()
                    End With
                Next
            Else
                ' No folder yet, so the user must pick images, which are saved only when Update is
                ' pressed.
                Upload_newimages()
            End If
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Load_Images", ex, "", MsgBoxStyle.Critical)
        Finally
            Loading_Images = False
        End Try
    End Sub

    ''' <summary>
    ''' Appends a box for each file the user picks to the end of the stack, using the same naming
    ''' and stacking as Load_Images so both kinds of box form one numbered column; Tag keeps the
    ''' picked path for update_data.
    ''' </summary>
    Private Sub Upload_newimages()
        Try
            Dim i As Integer = 0
            Dim sTarget_Image As String

            sTarget_Image = Prop_Target_Dir & "\" & Prop_Target_SubDir
            Using ofilename As New OpenFileDialog
            With ofilename
                .Filter = "Images (*.BMP;*.JPG;*.GIF,*.PNG,*.TIFF)|*.BMP;*.JPG;*.GIF;*.PNG;*.TIFF"
                .Multiselect = True
                .Title = "Select a Image File"
                ' Cancelling the dialog adds nothing.
                If .ShowDialog = Windows.Forms.DialogResult.OK Then

                    Dim str As String
                    For Each str In .FileNames
                        Dim ppictb1 As New PictureBox
                        Dim pviously As Object
                        pviously = pnlimages.Controls(Prop_Target_FileName & "_" & pnlimages.Controls.Count - 1)
                        With ppictb1
                            .Name = Prop_Target_FileName & "_" & pnlimages.Controls.Count
                            .Parent = pnlimages
                            .AllowDrop = True
                            If pnlimages.Controls.Count = 1 Then
                                .Top = 2
                                .Left = 2
                                .Width = .Parent.ClientSize.Width - 3
                                .Height = .Width
                            Else
                                .Top = pviously.Top + pviously.Height + 10
                                .Left = pviously.left
                                .Height = pviously.height
                                .Width = pviously.width
                            End If

                            .SizeMode = PictureBoxSizeMode.StretchImage
                            .ImageLocation = str
                            .Tag = str
                            .BorderStyle = BorderStyle.FixedSingle

                            AddHandler ppictb1.Click, AddressOf PictureBox_Click
                        End With

                    Next

                End If
            End With
            End Using
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Frm_Upload_Newimages", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub


    ''' <summary>
    ''' Replaces the target folder's contents with the current thumbnails: all images are first
    ''' brought into memory, then the folder is deleted with everything in it, recreated, and each
    ''' box saved as JPEG.
    ''' </summary>
    Private Sub update_data()
        Try
            Dim sTarget_Image As String
            sTarget_Image = Prop_Target_Dir & "\" & Prop_Target_SubDir

            ' Checked after the path is built but before anything is read or deleted.
            If Loading_Images Then Exit Sub
            For Each cchk As Control In pnlimages.Controls
                If TypeOf cchk Is PictureBox Then
                    Dim pchk As PictureBox = DirectCast(cchk, PictureBox)
                    ' A box whose file is not read yet (not painted, still loading or failed) reads
                    ' it from its Tag path now, through a file stream as the save below. A file that
                    ' cannot be read stops the update before the folder is emptied.
                    If pchk.Image Is Nothing OrElse pchk.Image Is pchk.InitialImage OrElse pchk.Image Is pchk.ErrorImage Then
                        Using Fs As New IO.FileStream(pchk.Tag, IO.FileMode.Open, IO.FileAccess.Read), Img As Image = Image.FromStream(Fs)
                            pchk.Image = New Bitmap(Img)
                        End Using
                    End If
                End If
            Next

            ' Deleting the whole folder removes files that no longer have a box, so the folder
            ' ends up holding only what the panel shows.
            If IO.Directory.Exists(sTarget_Image) Then
                My.Computer.FileSystem.DeleteDirectory(sTarget_Image, Microsoft.VisualBasic.FileIO.DeleteDirectoryOption.DeleteAllContents)
            End If

            If IO.Directory.Exists(sTarget_Image) = False Then
                IO.Directory.CreateDirectory(sTarget_Image)
            End If
            Dim i As Integer
            Dim ctrl As Control
            i = 0
            ' Files are numbered from 1 in the panel's control order while box names start at 0,
            ' so box prefix_0 becomes prefix_1.jpg. Every source is re-encoded as JPEG, whatever
            ' its format.
            For Each ctrl In pnlimages.Controls
                If TypeOf ctrl Is PictureBox Then
                    i += 1
                    Dim stag As String
                    stag = ctrl.Tag
                    Dim ppicb As PictureBox = DirectCast(ctrl, PictureBox)
                    With ppicb
                        ' Each box holds a loaded Image, as read before the folder was
                        ' emptied.
                        ' Written through a file stream, whose path the program's file system maps (GDI+ takes a path as it is).
                        Using Jpg As New IO.FileStream(sTarget_Image & "\" & Prop_Target_FileName & "_" & i & ".jpg", IO.FileMode.Create)
                            .Image.Save(Jpg, System.Drawing.Imaging.ImageFormat.Jpeg)
                        End Using
                    End With
                End If
            Next
            ' With no boxes the folder is left empty; Validate_all then reports the empty set when
            ' upload is mandatory and does nothing otherwise.
            If pnlimages.Controls.Count = 0 Then
                Validate_all()
            Else
                Bp_Confirm("Images Updated Successfully", "Update Data", MessageBoxIcon.Information, 1, "Ok")
                ' ExitScreen closes directly when upload is optional. When it is mandatory,
                ' Validate_all finds boxes and the just-created folder and closes too.
                ExitScreen()
            End If
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Update_data", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' Shows the folder path joined with the box's control name (not its file name) and previews
    ''' the box at the current zoom; Thum_Control is remembered for Object_Scroll.
    ''' </summary>
    Private Sub PictureBox_Click(ByVal sender As Object, ByVal e As EventArgs)
        Try
            Dim strname As String = sender.name
            lbluploadpath.Text = Image_Target_Dir & "\" & Image_Target_SubDir & "\" & strname
            If sender.image IsNot Nothing Then
                Thum_Control = sender
                Resize_Image(Thum_Control, Val(Zoombar.Value))
            End If
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "PictureBox_Click", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' Sender is late bound, so any object with an Image property works. The previous preview
    ''' bitmap is disposed only after the new one is assigned, so picBox never holds a disposed
    ''' image.
    ''' </summary>
    Private Sub Resize_Image(ByVal Sender As Object, ByVal ZoomFactor As Double)
        Try
            ' If ZoomImage returns Nothing, reading its size below throws and the error is
            ' reported by the catch below.
            Dim oldImage As System.Drawing.Image = Me.picBox.Image
            Me.picBox.Image = ZoomImage(Sender.Image, ZoomFactor)
            If oldImage IsNot Nothing Then oldImage.Dispose()
            ' picBox is resized to the bitmap, so at 100% it shows the source at full size inside
            ' pnlBitmap.
            Me.picBox.Width = Me.picBox.Image.Size.Width
            Me.picBox.Height = Me.picBox.Image.Size.Height
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "rezie_image", ex, "", MsgBoxStyle.Critical)
        End Try

    End Sub

    ''' <summary>
    ''' Scales by ZoomFactor percent with bicubic interpolation into a new bitmap the caller owns.
    ''' Width is rounded twice (ToInt32, then CInt after dividing) and height once; 1000x750 at 10
    ''' gives 100x75. A size that rounds to 0, such as a 20-pixel-wide image at 2% (0.4 becomes 0),
    ''' makes the Bitmap constructor throw, and any error returns Nothing.
    ''' </summary>
    Public Function ZoomImage(ByVal original As System.Drawing.Image, ByVal ZoomFactor As Double) As System.Drawing.Image
        Try
            Dim bmp As New System.Drawing.Bitmap(CInt(Convert.ToInt32(original.Width * ZoomFactor) / 100), Convert.ToInt32(original.Height * ZoomFactor / 100))
            Using g As Graphics = Graphics.FromImage(bmp)
                g.InterpolationMode = InterpolationMode.Bicubic
                g.DrawImage(original, 0, 0, bmp.Width, bmp.Height)
            End Using
            Return bmp
        Catch ex As Exception
            Return Nothing
        End Try
    End Function


    ''' <summary>
    ''' Re-renders the remembered thumbnail whenever the user drags the zoom bar; sender is the
    ''' trackbar, read late bound.
    ''' </summary>
    Private Sub Object_Scroll(sender As Object, e As EventArgs) Handles Zoombar.Scroll
        Try
            If Thum_Control Is Nothing Then Exit Sub
            If Thum_Control.Image Is Nothing Then Exit Sub
            Resize_Image(Thum_Control, Val(sender.value))
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Object_Scroll", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' Shared by Escape and the Exit button; nothing happens while images are loading.
    ''' </summary>
    Private Sub ExitScreen()
        Try
            If Loading_Images Then Exit Sub
            ' With mandatory upload, the form closes only through Validate_all's checks.
            If Image_Upload_Mandatory = True Then
                Validate_all()
            Else
                Me.Close()
                Me.Dispose()
            End If
        Catch ex As Exception
            ShowErrorMsg(Me.Name, "ExitScreen", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' Closes the form only when upload is mandatory, at least one box exists and the target folder
    ''' exists; otherwise it shows a message and keeps the form open, and when upload is optional it
    ''' does nothing. Only the folder's existence is checked, so a folder that existed before the
    ''' form opened also passes.
    ''' </summary>
    Private Sub Validate_all()
        Try
            Dim sTarget_Image As String

            If Image_Upload_Mandatory = True Then

                If pnlimages.Controls.Count = 0 Then
                    Bp_Confirm("Image Cannot be Empty", "Validate_all", MessageBoxIcon.Information, 1, "Ok")
                Else
                    sTarget_Image = Prop_Target_Dir & "\" & Prop_Target_SubDir
                    If IO.Directory.Exists(sTarget_Image) Then
                        Me.Close()
                        Me.Dispose()

                    Else
                        Bp_Confirm("Please Update the Images", "Validate_All", MessageBoxIcon.Information, 1, "Ok")
                    End If
                End If
            End If

        Catch ex As Exception
            ShowErrorMsg(Me.Name, "Validate_all", ex, "", MsgBoxStyle.Critical)
        End Try
    End Sub


#End Region


End Class
