''' <summary>
''' Applies the shared colours and shows FrmServicePack as a modal dialog, with its width and height
''' both scaled from this form's client width. When that dialog closes, it disposes this form and
''' ends the program.
''' </summary>
Public Class FrmMain

    Private Sub FrmMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ModCommon.SetColor()

        Me.BackColor = UserColourTextBackColor
        With FrmServicePack
            .Width = ClientSize.Width * 0.7
            .Height = ClientSize.Width * 0.4
            .StartPosition = FormStartPosition.CenterParent
            .ShowDialog()
        End With
        Me.Dispose()
        End


    End Sub
End Class
