Imports Xunit
Imports VeldeDex

''' <summary>
''' The touch POS's start against the SQL Server stand-in: Register.ini and ConfigVar.ini (Touch_Pos)
''' beside the program, the start-up loads with the touch-till tables, the PIN login of the seeded
''' admin, then the table screen in the till's window, where a steward and a table open the sales screen.
''' </summary>
Public Class Start_Tests

    <Fact>
    Public Sub Pin_Login_Opens_The_Tables()
        Messages.Clear()
        Using Host As FrmTouch_Host = Login()
            Assert.True(Host.Tables IsNot Nothing AndAlso Host.Tables.Visible, "No table screen; dialogs: " & String.Join(" | ", Messages))
            ' Its order-type bar (Dine In is order type 1) with Back to Menu, and the tables.
            Assert.NotEmpty(Host.Tables.Controls.Find("1", True))
            Assert.Single(Host.Tables.Controls.Find("Btn_Back", True))

            ' Picking a steward and a table opens the sales screen with its item buttons.
            Dim Sales As FrmSalesTouch = Open_Table(Host, "T1")
            Assert.Contains(Buttons(Sales.Controls.Find("ProdPanel", True)(0)), Function(B) B.DView?.Count > 0)
            Assert.Empty(Messages)
        End Using
    End Sub

    ''' <summary>A PIN that no user has is refused: no table screen opens.</summary>
    <Fact>
    Public Sub Unknown_Pin_Is_Refused()
        Messages.Clear()
        Using Host As FrmTouch_Host = Login("9999")
            Assert.Contains(Messages, Function(M) M.Contains("User not found"))
            Assert.Null(Host.Tables)
        End Using
    End Sub

    ''' <summary>A table tapped before a steward is picked opens nothing and asks for the steward.</summary>
    <Fact>
    Public Sub Table_Needs_A_Steward()
        Messages.Clear()
        Using Host As FrmTouch_Host = Login()
            Click(Buttons(Host.Tables.Controls.Find("Btn_Table", True)(0)).First(Function(B) B.DView?.Count > 0))
            Assert.Null(Host.Sales)
            Assert.Equal("Select steward to continue", DirectCast(Field(Host.Tables, "Btn_Steward"), Cls_Button).Label_Text)
        End Using
    End Sub
End Class
