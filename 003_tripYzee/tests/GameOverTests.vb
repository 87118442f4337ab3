Public Class GameOverTests

    ''' <summary>Plays a two-player game to its end: player 1 rolls faces1 every turn, player 2 faces2.</summary>
    Private Shared Sub PlayOut(ByVal frm As Main, ByVal faces1() As Integer, ByVal faces2() As Integer)
        Sheet.SetOptions(frm, 1, 2)
        Dim s() As TextBox = Sheet.SColumn(frm)
        Dim db() As TextBox = Sheet.DBColumn(frm)
        For row As Integer = 0 To 12
            TestGame.RollAs(frm, faces1)
            TestGame.Score(s(row))
            TestGame.RollAs(frm, faces2)
            TestGame.Score(db(row))
        Next
    End Sub

    <Fact>
    Public Sub TheWinnerIsShownAndTheHighScoreKept()
        Using frm As Main = TestGame.Open()
            PlayOut(frm, {6, 6, 6, 6, 6}, {1, 1, 1, 2, 2})
            ' Player 1: sixes 30, 3K 30, 4K 30, Yzee 50, chance 30. Player 2: 3 + 4 + 7 + 25 + 7.
            Assert.True(frm.pnlMsg.Visible)
            Assert.Equal("Player 1 WINS!!", frm.lblMsgTitle.Text)
            Assert.Contains("Player 1 = 170", frm.lblMsg.Text)
            Assert.Contains("Player 2 = 46", frm.lblMsg.Text)
            Assert.Contains("NEW HIGH SCORE!", frm.lblMsg.Text)
            Assert.StartsWith("Player 1,170,Snoopy,10,", IO.File.ReadAllText(IO.Path.Combine(TestGame.Folder, "hsco")))
            frm.btnMsgClose.PerformClick()
            Assert.False(frm.pnlMsg.Visible)
        End Using
    End Sub

    <Fact>
    Public Sub EqualTotalsAreATieAndAnUnbeatenHighScoreStays()
        IO.File.WriteAllText(IO.Path.Combine(TestGame.Folder, "hsco"), "Ann,500,Bob,300," & vbCrLf)
        Using frm As Main = TestGame.Open(keepFiles:=True)
            PlayOut(frm, {1, 1, 1, 2, 2}, {1, 1, 1, 2, 2})
            Assert.Equal("Players Tie!!", frm.lblMsgTitle.Text)
            Assert.DoesNotContain("NEW HIGH SCORE!", frm.lblMsg.Text)
            Assert.StartsWith("Ann,500,", IO.File.ReadAllText(IO.Path.Combine(TestGame.Folder, "hsco")))
        End Using
    End Sub

End Class
